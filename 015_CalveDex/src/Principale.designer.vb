Imports MideVan
Imports MideVan.UMis

Partial Class Principale
    Inherits System.Windows.Forms.Form

    'Do not modify the contents of this method with the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principale))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.c_status = New System.Windows.Forms.StatusStrip()
        Me.c_status_txt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_status_xy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_splcon0 = New System.Windows.Forms.SplitContainer()
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.c_cmcad = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcad_ott = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_rid = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_zoomin = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_zoomout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_tra = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_panvis = New System.Windows.Forms.Panel()
        Me.verinter_c = New System.Windows.Forms.Label()
        Me.c_vis_selpro = New System.Windows.Forms.ComboBox()
        Me.c_ancoraggiocavi = New System.Windows.Forms.CheckBox()
        Me.c_traslaSLU = New System.Windows.Forms.CheckBox()
        Me.c_vis_atd = New System.Windows.Forms.Button()
        Me.c_vis_std = New System.Windows.Forms.Button()
        Me.c_vis_prog = New System.Windows.Forms.CheckBox()
        Me.c_vis_st = New System.Windows.Forms.Button()
        Me.c_vis_s = New System.Windows.Forms.TextBox()
        Me.c_vis1 = New System.Windows.Forms.RadioButton()
        Me.c_vis0 = New System.Windows.Forms.RadioButton()
        Me.c_pancol0 = New MideVan.CtrPanColonna()
        Me.c_panten0 = New MideVan.CtrPanTendina()
        Me.c_panten0_pan = New System.Windows.Forms.Panel()
        Me.c_step_eli = New System.Windows.Forms.Button()
        Me.c_step_agg = New System.Windows.Forms.Button()
        Me.c_step_suc = New System.Windows.Forms.Button()
        Me.c_step = New System.Windows.Forms.ComboBox()
        Me.c_step_pre = New System.Windows.Forms.Button()
        Me.c_panten1 = New MideVan.CtrPanTendina()
        Me.c_panten1_pan = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_app_x_lr4 = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_app_x_lr3 = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_app_t_dx = New System.Windows.Forms.ComboBox()
        Me.c_app_x_dx = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_app_t_sx = New System.Windows.Forms.ComboBox()
        Me.c_app_x_sx = New MideVan.CtrNumero()
        Me.c_panten2 = New MideVan.CtrPanTendina()
        Me.c_panten2_pan = New System.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.c_sp_perd = New System.Windows.Forms.ComboBox()
        Me.c_sp_temp = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_sp_rila = New System.Windows.Forms.NumericUpDown()
        Me.c_sp_flu = New System.Windows.Forms.NumericUpDown()
        Me.c_sp_riti = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_panten3 = New MideVan.CtrPanTendina()
        Me.c_panten3_pan = New System.Windows.Forms.Panel()
        Me.c_od_ty6 = New System.Windows.Forms.CheckBox()
        Me.c_od_ty5 = New System.Windows.Forms.CheckBox()
        Me.c_od_ty_att = New System.Windows.Forms.Button()
        Me.c_od_ty_lim = New System.Windows.Forms.TextBox()
        Me.c_od_mz_att = New System.Windows.Forms.Button()
        Me.c_od_mz_lim = New System.Windows.Forms.TextBox()
        Me.c_od_ty4 = New System.Windows.Forms.CheckBox()
        Me.c_od_ty3 = New System.Windows.Forms.CheckBox()
        Me.c_od_ty2 = New System.Windows.Forms.CheckBox()
        Me.c_od_ty1 = New System.Windows.Forms.CheckBox()
        Me.c_od_ty0 = New System.Windows.Forms.CheckBox()
        Me.c_od_ty = New System.Windows.Forms.CheckBox()
        Me.c_od_mz1 = New System.Windows.Forms.CheckBox()
        Me.c_od_mz0 = New System.Windows.Forms.CheckBox()
        Me.c_od_mz = New System.Windows.Forms.CheckBox()
        Me.c_panten4 = New MideVan.CtrPanTendina()
        Me.c_panten4_pan = New System.Windows.Forms.Panel()
        Me.c_od_dy_att = New System.Windows.Forms.Button()
        Me.c_od_tgq_att = New System.Windows.Forms.Button()
        Me.c_od_tgf_att = New System.Windows.Forms.Button()
        Me.c_od_tgr_att = New System.Windows.Forms.Button()
        Me.c_od_tvr_att = New System.Windows.Forms.Button()
        Me.c_od_tcq_att = New System.Windows.Forms.Button()
        Me.c_od_tcf_att = New System.Windows.Forms.Button()
        Me.c_od_tcr_att = New System.Windows.Forms.Button()
        Me.c_od_tvr0 = New System.Windows.Forms.CheckBox()
        Me.c_od_dy = New System.Windows.Forms.CheckBox()
        Me.c_od_tgq_lim = New System.Windows.Forms.TextBox()
        Me.c_od_tgf_lim = New System.Windows.Forms.TextBox()
        Me.c_od_tcr = New System.Windows.Forms.CheckBox()
        Me.c_od_tgf1 = New System.Windows.Forms.CheckBox()
        Me.c_od_tgf0 = New System.Windows.Forms.CheckBox()
        Me.c_od_tcr0 = New System.Windows.Forms.CheckBox()
        Me.c_od_tgf = New System.Windows.Forms.CheckBox()
        Me.c_od_tcr1 = New System.Windows.Forms.CheckBox()
        Me.c_od_tgr_lim = New System.Windows.Forms.TextBox()
        Me.c_od_tcr2 = New System.Windows.Forms.CheckBox()
        Me.c_od_tvr_lim = New System.Windows.Forms.TextBox()
        Me.c_od_tvr = New System.Windows.Forms.CheckBox()
        Me.c_od_tcr_lim = New System.Windows.Forms.TextBox()
        Me.c_od_tvr1 = New System.Windows.Forms.CheckBox()
        Me.c_od_tcq_lim = New System.Windows.Forms.TextBox()
        Me.c_od_tvr2 = New System.Windows.Forms.CheckBox()
        Me.c_od_tcf_lim = New System.Windows.Forms.TextBox()
        Me.c_od_tcq = New System.Windows.Forms.CheckBox()
        Me.c_od_tcf2 = New System.Windows.Forms.CheckBox()
        Me.c_od_tcf1 = New System.Windows.Forms.CheckBox()
        Me.c_od_tcq0 = New System.Windows.Forms.CheckBox()
        Me.c_od_tcf0 = New System.Windows.Forms.CheckBox()
        Me.c_od_tcf = New System.Windows.Forms.CheckBox()
        Me.c_od_tcq1 = New System.Windows.Forms.CheckBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.c_od_tcq2 = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.c_od_tgr = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.c_od_tgr0 = New System.Windows.Forms.CheckBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.c_od_tgr1 = New System.Windows.Forms.CheckBox()
        Me.c_od_tgq = New System.Windows.Forms.CheckBox()
        Me.c_od_tgq0 = New System.Windows.Forms.CheckBox()
        Me.c_od_tgq1 = New System.Windows.Forms.CheckBox()
        Me.c_panten5 = New MideVan.CtrPanTendina()
        Me.c_panten5_pan = New System.Windows.Forms.Panel()
        Me.c_od_dcq_att = New System.Windows.Forms.Button()
        Me.c_od_dcf_att = New System.Windows.Forms.Button()
        Me.c_od_dcr_att = New System.Windows.Forms.Button()
        Me.c_od_dcr_lim = New System.Windows.Forms.TextBox()
        Me.c_od_dcr = New System.Windows.Forms.CheckBox()
        Me.c_od_dcq_lim = New System.Windows.Forms.TextBox()
        Me.c_od_dcr0 = New System.Windows.Forms.CheckBox()
        Me.c_od_dcf_lim = New System.Windows.Forms.TextBox()
        Me.c_od_dcr1 = New System.Windows.Forms.CheckBox()
        Me.c_od_dcf2 = New System.Windows.Forms.CheckBox()
        Me.c_od_dcr2 = New System.Windows.Forms.CheckBox()
        Me.c_od_dcf1 = New System.Windows.Forms.CheckBox()
        Me.c_od_dcq = New System.Windows.Forms.CheckBox()
        Me.c_od_dcf0 = New System.Windows.Forms.CheckBox()
        Me.c_od_dcq0 = New System.Windows.Forms.CheckBox()
        Me.c_od_dcf = New System.Windows.Forms.CheckBox()
        Me.c_od_dcq1 = New System.Windows.Forms.CheckBox()
        Me.c_od_dcq2 = New System.Windows.Forms.CheckBox()
        Me.c_panten6 = New MideVan.CtrPanTendina()
        Me.c_panten6_pan = New System.Windows.Forms.Panel()
        Me.c_od_acq_att = New System.Windows.Forms.Button()
        Me.c_od_acf_att = New System.Windows.Forms.Button()
        Me.c_od_acr_att = New System.Windows.Forms.Button()
        Me.c_od_acr_lim = New System.Windows.Forms.TextBox()
        Me.c_od_acr = New System.Windows.Forms.CheckBox()
        Me.c_od_acq_lim = New System.Windows.Forms.TextBox()
        Me.c_od_acr0 = New System.Windows.Forms.CheckBox()
        Me.c_od_acf_lim = New System.Windows.Forms.TextBox()
        Me.c_od_acr1 = New System.Windows.Forms.CheckBox()
        Me.c_od_acf2 = New System.Windows.Forms.CheckBox()
        Me.c_od_acr2 = New System.Windows.Forms.CheckBox()
        Me.c_od_acf1 = New System.Windows.Forms.CheckBox()
        Me.c_od_acq = New System.Windows.Forms.CheckBox()
        Me.c_od_acf0 = New System.Windows.Forms.CheckBox()
        Me.c_od_acq0 = New System.Windows.Forms.CheckBox()
        Me.c_od_acf = New System.Windows.Forms.CheckBox()
        Me.c_od_acq1 = New System.Windows.Forms.CheckBox()
        Me.c_od_acq2 = New System.Windows.Forms.CheckBox()
        Me.c_menu = New System.Windows.Forms.MenuStrip()
        Me.m_file = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_file_nuovo = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_file_apri = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_file_salva = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_file_salvacn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_file_crearelcal = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_file_crearel = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_file_esci = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_calcola = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_stru_cmdannult = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_cmdanntut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_stru_opz = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_opzrel = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_macro = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_macro_wizdp = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_macro_wizdxf = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_macro_wizstep = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_macro_wizcond = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_macro_wizcasi = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_fin = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_fin_sez = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_fin_con = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_fin_cav = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_fin_fer = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_fin_mca = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_fin_cas = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_fin_tens = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_fin_3d = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_info = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_info_manu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_info_ifas = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_info_cont = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_tool = New System.Windows.Forms.ToolStrip()
        Me.c_tool_nuovo = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_apri = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_salva = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_stampa = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_taglia = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_copia = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_incolla = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_sez = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_con = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cav = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_fer = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_mca = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cas = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_norm = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_mat = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_wizdp = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_wizdxf = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_wizstep = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_wizcond = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_wizcasi = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_calcola = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_tens = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_3d = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_info = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_inp = New System.Windows.Forms.ToolStrip()
        Me.c_tool_inp_lab = New System.Windows.Forms.ToolStripLabel()
        Me.c_tool_inp_txt = New System.Windows.Forms.ToolStripTextBox()
        Me.c_aprifile = New System.Windows.Forms.OpenFileDialog()
        Me.c_salvafile = New System.Windows.Forms.SaveFileDialog()
        Me.c_msg_box = New MideVan.AppMsgMessageBox(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_cmd_coda = New MideVan.AppCodaComandi(Me.components)
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.c_status.SuspendLayout()
        CType(Me.c_splcon0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splcon0.Panel1.SuspendLayout()
        Me.c_splcon0.Panel2.SuspendLayout()
        Me.c_splcon0.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_cmcad.SuspendLayout()
        Me.c_panvis.SuspendLayout()
        Me.c_pancol0.SuspendLayout()
        Me.c_panten0.SuspendLayout()
        Me.c_panten0_pan.SuspendLayout()
        Me.c_panten1.SuspendLayout()
        Me.c_panten1_pan.SuspendLayout()
        Me.c_panten2.SuspendLayout()
        Me.c_panten2_pan.SuspendLayout()
        CType(Me.c_sp_temp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_sp_rila, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_sp_flu, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_sp_riti, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_panten3.SuspendLayout()
        Me.c_panten3_pan.SuspendLayout()
        Me.c_panten4.SuspendLayout()
        Me.c_panten4_pan.SuspendLayout()
        Me.c_panten5.SuspendLayout()
        Me.c_panten5_pan.SuspendLayout()
        Me.c_panten6.SuspendLayout()
        Me.c_panten6_pan.SuspendLayout()
        Me.c_menu.SuspendLayout()
        Me.c_tool.SuspendLayout()
        Me.c_tool_inp.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.c_status)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.c_splcon0)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(992, 694)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(992, 790)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.c_menu)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.c_tool)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.c_tool_inp)
        '
        'c_status
        '
        Me.c_status.Dock = System.Windows.Forms.DockStyle.None
        Me.c_status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_status_txt, Me.c_status_xy})
        Me.c_status.Location = New System.Drawing.Point(0, 0)
        Me.c_status.Name = "c_status"
        Me.c_status.Size = New System.Drawing.Size(992, 22)
        Me.c_status.TabIndex = 0
        '
        'c_status_txt
        '
        Me.c_status_txt.Name = "c_status_txt"
        Me.c_status_txt.Size = New System.Drawing.Size(0, 17)
        '
        'c_status_xy
        '
        Me.c_status_xy.Name = "c_status_xy"
        Me.c_status_xy.Size = New System.Drawing.Size(0, 17)
        '
        'c_splcon0
        '
        Me.c_splcon0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splcon0.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_splcon0.Location = New System.Drawing.Point(0, 0)
        Me.c_splcon0.Name = "c_splcon0"
        '
        'c_splcon0.Panel1
        '
        Me.c_splcon0.Panel1.Controls.Add(Me.c_cad)
        '
        'c_splcon0.Panel2
        '
        Me.c_splcon0.Panel2.AutoScroll = True
        Me.c_splcon0.Panel2.Controls.Add(Me.c_panvis)
        Me.c_splcon0.Panel2.Controls.Add(Me.c_pancol0)
        Me.c_splcon0.Size = New System.Drawing.Size(992, 694)
        Me.c_splcon0.SplitterDistance = 680
        Me.c_splcon0.TabIndex = 0
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadMarginiColoreSfondo = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_cad.CadMarginiDisegnoPixel = 8
        Me.c_cad.CadMarginiPixel = 12
        Me.c_cad.CadMarginiTestoPixel = 10
        Me.c_cad.CadModoMargini = MideVan.CtrMiniCad.ModoMargini.Righello
        Me.c_cad.CadNodiAttivi = True
        Me.c_cad.CadNodiDistanza = 15
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.CadTrappolaAttiva = True
        Me.c_cad.CadTrappolaDistanza = 15
        Me.c_cad.ContextMenuStrip = Me.c_cmcad
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 0)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(680, 694)
        Me.c_cad.TabIndex = 1
        '
        'c_cmcad
        '
        Me.c_cmcad.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_cmcad_ott, Me.c_cmcad_rid, Me.ToolStripSeparator4, Me.c_cmcad_zoomin, Me.c_cmcad_zoomout, Me.ToolStripSeparator5, Me.c_cmcad_tra})
        Me.c_cmcad.Name = "m_cm"
        Me.c_cmcad.Size = New System.Drawing.Size(170, 126)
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
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(166, 6)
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
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcad_tra
        '
        Me.c_cmcad_tra.Image = CType(resources.GetObject("c_cmcad_tra.Image"), System.Drawing.Image)
        Me.c_cmcad_tra.Name = "c_cmcad_tra"
        Me.c_cmcad_tra.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcad_tra.Text = "Trasla"
        '
        'c_panvis
        '
        Me.c_panvis.Controls.Add(Me.verinter_c)
        Me.c_panvis.Controls.Add(Me.c_vis_selpro)
        Me.c_panvis.Controls.Add(Me.c_ancoraggiocavi)
        Me.c_panvis.Controls.Add(Me.c_traslaSLU)
        Me.c_panvis.Controls.Add(Me.c_vis_atd)
        Me.c_panvis.Controls.Add(Me.c_vis_std)
        Me.c_panvis.Controls.Add(Me.c_vis_prog)
        Me.c_panvis.Controls.Add(Me.c_vis_st)
        Me.c_panvis.Controls.Add(Me.c_vis_s)
        Me.c_panvis.Controls.Add(Me.c_vis1)
        Me.c_panvis.Controls.Add(Me.c_vis0)
        Me.c_panvis.Location = New System.Drawing.Point(3, 3)
        Me.c_panvis.Name = "c_panvis"
        Me.c_panvis.Size = New System.Drawing.Size(286, 105)
        Me.c_panvis.TabIndex = 1
        '
        'verinter_c
        '
        Me.verinter_c.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.verinter_c.AutoSize = True
        Me.verinter_c.BackColor = System.Drawing.Color.Transparent
        Me.verinter_c.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.verinter_c.ForeColor = System.Drawing.Color.Green
        Me.verinter_c.Location = New System.Drawing.Point(162, 0)
        Me.verinter_c.Name = "verinter_c"
        Me.verinter_c.Size = New System.Drawing.Size(120, 13)
        Me.verinter_c.TabIndex = 71
        Me.verinter_c.Text = "VERSIONE INTERNET"
        Me.verinter_c.Visible = False
        '
        'c_vis_selpro
        '
        Me.c_vis_selpro.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_vis_selpro.Enabled = False
        Me.c_vis_selpro.FormattingEnabled = True
        Me.c_vis_selpro.Location = New System.Drawing.Point(196, 49)
        Me.c_vis_selpro.Name = "c_vis_selpro"
        Me.c_vis_selpro.Size = New System.Drawing.Size(58, 21)
        Me.c_vis_selpro.TabIndex = 70
        '
        'c_ancoraggiocavi
        '
        Me.c_ancoraggiocavi.AutoSize = True
        Me.c_ancoraggiocavi.Checked = True
        Me.c_ancoraggiocavi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_ancoraggiocavi.Location = New System.Drawing.Point(3, 85)
        Me.c_ancoraggiocavi.Name = "c_ancoraggiocavi"
        Me.c_ancoraggiocavi.Size = New System.Drawing.Size(152, 17)
        Me.c_ancoraggiocavi.TabIndex = 69
        Me.c_ancoraggiocavi.Text = "Considera ancoraggio cavi"
        Me.c_tip.SetToolTip(Me.c_ancoraggiocavi, "I cavi vengono presi in conto in base l'ancoraggio disponibile [EC2 8.10.2]  (occo" & _
                "rre ricalcolare).")
        Me.c_ancoraggiocavi.UseVisualStyleBackColor = True
        '
        'c_traslaSLU
        '
        Me.c_traslaSLU.AutoSize = True
        Me.c_traslaSLU.Checked = True
        Me.c_traslaSLU.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_traslaSLU.Location = New System.Drawing.Point(3, 68)
        Me.c_traslaSLU.Name = "c_traslaSLU"
        Me.c_traslaSLU.Size = New System.Drawing.Size(212, 17)
        Me.c_traslaSLU.TabIndex = 68
        Me.c_traslaSLU.Text = "Mz(SLU) - traslaz. orizzontale diagrammi"
        Me.c_tip.SetToolTip(Me.c_traslaSLU, "Attiva la traslazione orizzontale dei diagrammi Mz  per i casi a SLU (occorre rica" & _
                "lcolare).")
        Me.c_traslaSLU.UseVisualStyleBackColor = True
        '
        'c_vis_atd
        '
        Me.c_vis_atd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vis_atd.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_vis_atd.Image = CType(resources.GetObject("c_vis_atd.Image"), System.Drawing.Image)
        Me.c_vis_atd.Location = New System.Drawing.Point(233, 81)
        Me.c_vis_atd.Name = "c_vis_atd"
        Me.c_vis_atd.Size = New System.Drawing.Size(23, 23)
        Me.c_vis_atd.TabIndex = 67
        Me.c_tip.SetToolTip(Me.c_vis_atd, "Attiva tutti i diagrammi")
        Me.c_vis_atd.UseVisualStyleBackColor = True
        '
        'c_vis_std
        '
        Me.c_vis_std.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vis_std.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_vis_std.Image = CType(resources.GetObject("c_vis_std.Image"), System.Drawing.Image)
        Me.c_vis_std.Location = New System.Drawing.Point(258, 81)
        Me.c_vis_std.Name = "c_vis_std"
        Me.c_vis_std.Size = New System.Drawing.Size(23, 23)
        Me.c_vis_std.TabIndex = 66
        Me.c_tip.SetToolTip(Me.c_vis_std, "Nascondi tutti i diagrammi")
        Me.c_vis_std.UseVisualStyleBackColor = True
        '
        'c_vis_prog
        '
        Me.c_vis_prog.AutoSize = True
        Me.c_vis_prog.Location = New System.Drawing.Point(3, 51)
        Me.c_vis_prog.Name = "c_vis_prog"
        Me.c_vis_prog.Size = New System.Drawing.Size(181, 17)
        Me.c_vis_prog.TabIndex = 7
        Me.c_vis_prog.Text = "Disegna le progressive di verifica"
        Me.c_tip.SetToolTip(Me.c_vis_prog, "Visualizza le progressive di verifica nei diagrammi")
        Me.c_vis_prog.UseVisualStyleBackColor = True
        '
        'c_vis_st
        '
        Me.c_vis_st.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vis_st.Image = CType(resources.GetObject("c_vis_st.Image"), System.Drawing.Image)
        Me.c_vis_st.Location = New System.Drawing.Point(260, 24)
        Me.c_vis_st.Name = "c_vis_st"
        Me.c_vis_st.Size = New System.Drawing.Size(23, 23)
        Me.c_vis_st.TabIndex = 3
        Me.c_tip.SetToolTip(Me.c_vis_st, "Rigenera l'elenco degli step per cui visualizzare i diagrammi")
        Me.c_vis_st.UseVisualStyleBackColor = True
        '
        'c_vis_s
        '
        Me.c_vis_s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vis_s.Location = New System.Drawing.Point(143, 26)
        Me.c_vis_s.Name = "c_vis_s"
        Me.c_vis_s.Size = New System.Drawing.Size(112, 20)
        Me.c_vis_s.TabIndex = 2
        Me.c_tip.SetToolTip(Me.c_vis_s, "Step per cui visualizzare i diagrammi (es: 1, 2, 4-6)")
        '
        'c_vis1
        '
        Me.c_vis1.AutoSize = True
        Me.c_vis1.Location = New System.Drawing.Point(3, 27)
        Me.c_vis1.Name = "c_vis1"
        Me.c_vis1.Size = New System.Drawing.Size(110, 17)
        Me.c_vis1.TabIndex = 1
        Me.c_vis1.Text = "Visualizza gli step:"
        Me.c_tip.SetToolTip(Me.c_vis1, "Visualizza contemporaneamente i diagrammi di tutti gli step")
        Me.c_vis1.UseVisualStyleBackColor = True
        '
        'c_vis0
        '
        Me.c_vis0.AutoSize = True
        Me.c_vis0.Checked = True
        Me.c_vis0.Location = New System.Drawing.Point(3, 10)
        Me.c_vis0.Name = "c_vis0"
        Me.c_vis0.Size = New System.Drawing.Size(147, 17)
        Me.c_vis0.TabIndex = 0
        Me.c_vis0.TabStop = True
        Me.c_vis0.Text = "Visualizz. per singolo Step"
        Me.c_tip.SetToolTip(Me.c_vis0, "Visualizza i diagrammi, uno step alla volta")
        Me.c_vis0.UseVisualStyleBackColor = True
        '
        'c_pancol0
        '
        Me.c_pancol0.AutoSize = True
        Me.c_pancol0.Controls.Add(Me.c_panten0)
        Me.c_pancol0.Controls.Add(Me.c_panten1)
        Me.c_pancol0.Controls.Add(Me.c_panten2)
        Me.c_pancol0.Controls.Add(Me.c_panten3)
        Me.c_pancol0.Controls.Add(Me.c_panten4)
        Me.c_pancol0.Controls.Add(Me.c_panten5)
        Me.c_pancol0.Controls.Add(Me.c_panten6)
        Me.c_pancol0.Location = New System.Drawing.Point(3, 108)
        Me.c_pancol0.Name = "c_pancol0"
        Me.c_pancol0.Size = New System.Drawing.Size(286, 934)
        Me.c_pancol0.TabIndex = 0
        '
        'c_panten0
        '
        Me.c_panten0.Controls.Add(Me.c_panten0_pan)
        Me.c_panten0.Location = New System.Drawing.Point(3, 3)
        Me.c_panten0.Name = "c_panten0"
        Me.c_panten0.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten0.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten0.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten0.PanImmagine = Nothing
        Me.c_panten0.PanTitolo = "Gestione Step"
        Me.c_panten0.Size = New System.Drawing.Size(280, 80)
        Me.c_panten0.TabIndex = 0
        '
        'c_panten0_pan
        '
        Me.c_panten0_pan.Controls.Add(Me.c_step_eli)
        Me.c_panten0_pan.Controls.Add(Me.c_step_agg)
        Me.c_panten0_pan.Controls.Add(Me.c_step_suc)
        Me.c_panten0_pan.Controls.Add(Me.c_step)
        Me.c_panten0_pan.Controls.Add(Me.c_step_pre)
        Me.c_panten0_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten0_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten0_pan.Name = "c_panten0_pan"
        Me.c_panten0_pan.Size = New System.Drawing.Size(280, 60)
        Me.c_panten0_pan.TabIndex = 2
        '
        'c_step_eli
        '
        Me.c_step_eli.Image = CType(resources.GetObject("c_step_eli.Image"), System.Drawing.Image)
        Me.c_step_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_step_eli.Location = New System.Drawing.Point(84, 30)
        Me.c_step_eli.Name = "c_step_eli"
        Me.c_step_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_step_eli.TabIndex = 4
        Me.c_step_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_step_eli, "Elimina lo step attualmente selezionato")
        Me.c_step_eli.UseVisualStyleBackColor = True
        '
        'c_step_agg
        '
        Me.c_step_agg.Image = CType(resources.GetObject("c_step_agg.Image"), System.Drawing.Image)
        Me.c_step_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_step_agg.Location = New System.Drawing.Point(3, 30)
        Me.c_step_agg.Name = "c_step_agg"
        Me.c_step_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_step_agg.TabIndex = 3
        Me.c_step_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_step_agg, "Aggiunge un nuovo step")
        Me.c_step_agg.UseVisualStyleBackColor = True
        '
        'c_step_suc
        '
        Me.c_step_suc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_step_suc.Image = CType(resources.GetObject("c_step_suc.Image"), System.Drawing.Image)
        Me.c_step_suc.Location = New System.Drawing.Point(256, 3)
        Me.c_step_suc.Name = "c_step_suc"
        Me.c_step_suc.Size = New System.Drawing.Size(21, 21)
        Me.c_step_suc.TabIndex = 2
        Me.c_tip.SetToolTip(Me.c_step_suc, "Passa allo step successivo")
        Me.c_step_suc.UseVisualStyleBackColor = True
        '
        'c_step
        '
        Me.c_step.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_step.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_step.FormattingEnabled = True
        Me.c_step.Location = New System.Drawing.Point(3, 3)
        Me.c_step.Name = "c_step"
        Me.c_step.Size = New System.Drawing.Size(220, 21)
        Me.c_step.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_step, "Step attuale (i diagrammi di questo step sono disegnati nell'area principale)")
        '
        'c_step_pre
        '
        Me.c_step_pre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_step_pre.Image = CType(resources.GetObject("c_step_pre.Image"), System.Drawing.Image)
        Me.c_step_pre.Location = New System.Drawing.Point(229, 3)
        Me.c_step_pre.Name = "c_step_pre"
        Me.c_step_pre.Size = New System.Drawing.Size(21, 21)
        Me.c_step_pre.TabIndex = 1
        Me.c_tip.SetToolTip(Me.c_step_pre, "Passa allo step precedente")
        Me.c_step_pre.UseVisualStyleBackColor = True
        '
        'c_panten1
        '
        Me.c_panten1.Controls.Add(Me.c_panten1_pan)
        Me.c_panten1.Location = New System.Drawing.Point(3, 89)
        Me.c_panten1.Name = "c_panten1"
        Me.c_panten1.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten1.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten1.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten1.PanImmagine = Nothing
        Me.c_panten1.PanTitolo = "Gestione Appoggi"
        Me.c_panten1.Size = New System.Drawing.Size(280, 132)
        Me.c_panten1.TabIndex = 4
        '
        'c_panten1_pan
        '
        Me.c_panten1_pan.Controls.Add(Me.Label2)
        Me.c_panten1_pan.Controls.Add(Me.c_app_x_lr4)
        Me.c_panten1_pan.Controls.Add(Me.Label4)
        Me.c_panten1_pan.Controls.Add(Me.c_app_x_lr3)
        Me.c_panten1_pan.Controls.Add(Me.Label3)
        Me.c_panten1_pan.Controls.Add(Me.c_app_t_dx)
        Me.c_panten1_pan.Controls.Add(Me.c_app_x_dx)
        Me.c_panten1_pan.Controls.Add(Me.Label1)
        Me.c_panten1_pan.Controls.Add(Me.c_app_t_sx)
        Me.c_panten1_pan.Controls.Add(Me.c_app_x_sx)
        Me.c_panten1_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten1_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten1_pan.Name = "c_panten1_pan"
        Me.c_panten1_pan.Size = New System.Drawing.Size(280, 112)
        Me.c_panten1_pan.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 88)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 13)
        Me.Label2.TabIndex = 11
        Me.Label2.Text = "Larghezza ralla (app. tipo 4):"
        '
        'c_app_x_lr4
        '
        Me.c_app_x_lr4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_app_x_lr4.Location = New System.Drawing.Point(179, 84)
        Me.c_app_x_lr4.Name = "c_app_x_lr4"
        Me.c_app_x_lr4.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_app_x_lr4.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_app_x_lr4.Size = New System.Drawing.Size(95, 20)
        Me.c_app_x_lr4.TabIndex = 10
        Me.c_tip.SetToolTip(Me.c_app_x_lr4, "Distanza tra gli appoggi della ralla (appoggio tipo 4, per tutti gli step)")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Larghezza ralla (app. tipo 3):"
        '
        'c_app_x_lr3
        '
        Me.c_app_x_lr3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_app_x_lr3.Location = New System.Drawing.Point(179, 58)
        Me.c_app_x_lr3.Name = "c_app_x_lr3"
        Me.c_app_x_lr3.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_app_x_lr3.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_app_x_lr3.Size = New System.Drawing.Size(95, 20)
        Me.c_app_x_lr3.TabIndex = 8
        Me.c_tip.SetToolTip(Me.c_app_x_lr3, "Distanza tra gli appoggi della ralla (appoggio tipo 3, per tutti gli step)")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 34)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "DX:"
        Me.c_tip.SetToolTip(Me.Label3, "Coordinata dell'appoggio di destra, per lo step attuale, relativa all'estremo des" & _
                "tro della trave")
        '
        'c_app_t_dx
        '
        Me.c_app_t_dx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_app_t_dx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_app_t_dx.FormattingEnabled = True
        Me.c_app_t_dx.Location = New System.Drawing.Point(114, 31)
        Me.c_app_t_dx.Name = "c_app_t_dx"
        Me.c_app_t_dx.Size = New System.Drawing.Size(160, 21)
        Me.c_app_t_dx.TabIndex = 5
        Me.c_tip.SetToolTip(Me.c_app_t_dx, "Tipo dell'appoggio destro, per lo step attuale")
        '
        'c_app_x_dx
        '
        Me.c_app_x_dx.Location = New System.Drawing.Point(33, 31)
        Me.c_app_x_dx.Name = "c_app_x_dx"
        Me.c_app_x_dx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_app_x_dx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_app_x_dx.Size = New System.Drawing.Size(75, 20)
        Me.c_app_x_dx.TabIndex = 4
        Me.c_tip.SetToolTip(Me.c_app_x_dx, "Distanza dell'appoggio destro dell'estremo destro della trave, per lo step corren" & _
                "te")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "SX:"
        Me.c_tip.SetToolTip(Me.Label1, "Coordinata dell'appoggio di sinistra, per lo step attuale, relativa all'estremo s" & _
                "inistro della trave")
        '
        'c_app_t_sx
        '
        Me.c_app_t_sx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_app_t_sx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_app_t_sx.FormattingEnabled = True
        Me.c_app_t_sx.Location = New System.Drawing.Point(114, 4)
        Me.c_app_t_sx.Name = "c_app_t_sx"
        Me.c_app_t_sx.Size = New System.Drawing.Size(160, 21)
        Me.c_app_t_sx.TabIndex = 1
        Me.c_tip.SetToolTip(Me.c_app_t_sx, "Tipo dell'appoggio sinistro, per lo step attuale")
        '
        'c_app_x_sx
        '
        Me.c_app_x_sx.Location = New System.Drawing.Point(33, 4)
        Me.c_app_x_sx.Name = "c_app_x_sx"
        Me.c_app_x_sx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_app_x_sx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_app_x_sx.Size = New System.Drawing.Size(75, 20)
        Me.c_app_x_sx.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_app_x_sx, "Distanza dell'appoggio sinistro dell'estremo sinistro della trave, per lo step co" & _
                "rrente")
        '
        'c_panten2
        '
        Me.c_panten2.Controls.Add(Me.c_panten2_pan)
        Me.c_panten2.Location = New System.Drawing.Point(3, 227)
        Me.c_panten2.Name = "c_panten2"
        Me.c_panten2.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten2.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten2.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten2.PanImmagine = Nothing
        Me.c_panten2.PanTitolo = "Gestione Effetti legati al tempo"
        Me.c_panten2.Size = New System.Drawing.Size(280, 157)
        Me.c_panten2.TabIndex = 5
        '
        'c_panten2_pan
        '
        Me.c_panten2_pan.Controls.Add(Me.Label9)
        Me.c_panten2_pan.Controls.Add(Me.c_sp_perd)
        Me.c_panten2_pan.Controls.Add(Me.c_sp_temp)
        Me.c_panten2_pan.Controls.Add(Me.Label8)
        Me.c_panten2_pan.Controls.Add(Me.Label7)
        Me.c_panten2_pan.Controls.Add(Me.Label6)
        Me.c_panten2_pan.Controls.Add(Me.c_sp_rila)
        Me.c_panten2_pan.Controls.Add(Me.c_sp_flu)
        Me.c_panten2_pan.Controls.Add(Me.c_sp_riti)
        Me.c_panten2_pan.Controls.Add(Me.Label5)
        Me.c_panten2_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten2_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten2_pan.Name = "c_panten2_pan"
        Me.c_panten2_pan.Size = New System.Drawing.Size(280, 137)
        Me.c_panten2_pan.TabIndex = 8
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(4, 34)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(80, 13)
        Me.Label9.TabIndex = 20
        Me.Label9.Text = "Calcolo perdite:"
        '
        'c_sp_perd
        '
        Me.c_sp_perd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sp_perd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_sp_perd.FormattingEnabled = True
        Me.c_sp_perd.Location = New System.Drawing.Point(90, 31)
        Me.c_sp_perd.Name = "c_sp_perd"
        Me.c_sp_perd.Size = New System.Drawing.Size(184, 21)
        Me.c_sp_perd.TabIndex = 19
        Me.c_tip.SetToolTip(Me.c_sp_perd, "Metodo di calcolo delle perdite")
        '
        'c_sp_temp
        '
        Me.c_sp_temp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sp_temp.Location = New System.Drawing.Point(159, 5)
        Me.c_sp_temp.Maximum = New Decimal(New Integer() {1000000000, 0, 0, 0})
        Me.c_sp_temp.Name = "c_sp_temp"
        Me.c_sp_temp.Size = New System.Drawing.Size(115, 20)
        Me.c_sp_temp.TabIndex = 18
        Me.c_tip.SetToolTip(Me.c_sp_temp, "Giorni trascorsi allo step attuale (per il calcolo degli effetti legati al tempo)")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(4, 112)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(139, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Percentuale di rilassamento:"
        Me.c_tip.SetToolTip(Me.Label8, "Percentuale di rilassamento, allo step attuale, rispetto al valore massimo")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(4, 86)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(110, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "Percentuale di fluage:"
        Me.c_tip.SetToolTip(Me.Label7, "Percentuale di fluage, allo step attuale, rispetto al valore massimo")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(4, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Percentuale di ritiro:"
        Me.c_tip.SetToolTip(Me.Label6, "Percentuale di ritiro, allo step attuale, rispetto al valore massimo")
        '
        'c_sp_rila
        '
        Me.c_sp_rila.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sp_rila.Location = New System.Drawing.Point(159, 110)
        Me.c_sp_rila.Name = "c_sp_rila"
        Me.c_sp_rila.Size = New System.Drawing.Size(115, 20)
        Me.c_sp_rila.TabIndex = 13
        Me.c_tip.SetToolTip(Me.c_sp_rila, "Percentuale di rilassamento, allo step attuale, rispetto al valore massimo")
        '
        'c_sp_flu
        '
        Me.c_sp_flu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sp_flu.Location = New System.Drawing.Point(159, 84)
        Me.c_sp_flu.Name = "c_sp_flu"
        Me.c_sp_flu.Size = New System.Drawing.Size(115, 20)
        Me.c_sp_flu.TabIndex = 12
        Me.c_tip.SetToolTip(Me.c_sp_flu, "Percentuale di fluage, allo step attuale, rispetto al valore massimo")
        '
        'c_sp_riti
        '
        Me.c_sp_riti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sp_riti.Location = New System.Drawing.Point(159, 58)
        Me.c_sp_riti.Name = "c_sp_riti"
        Me.c_sp_riti.Size = New System.Drawing.Size(115, 20)
        Me.c_sp_riti.TabIndex = 11
        Me.c_tip.SetToolTip(Me.c_sp_riti, "Percentuale di ritiro, allo step attuale, rispetto al valore massimo")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(4, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(114, 13)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Giorni allo step attuale:"
        Me.c_tip.SetToolTip(Me.Label5, "Giorni trascorsi allo step attuale (per il calcolo degli effetti legati al tempo)")
        '
        'c_panten3
        '
        Me.c_panten3.Controls.Add(Me.c_panten3_pan)
        Me.c_panten3.Location = New System.Drawing.Point(3, 390)
        Me.c_panten3.Name = "c_panten3"
        Me.c_panten3.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten3.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten3.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten3.PanImmagine = Nothing
        Me.c_panten3.PanTitolo = "SLU"
        Me.c_panten3.Size = New System.Drawing.Size(280, 125)
        Me.c_panten3.TabIndex = 6
        '
        'c_panten3_pan
        '
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty6)
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty5)
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty_att)
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty_lim)
        Me.c_panten3_pan.Controls.Add(Me.c_od_mz_att)
        Me.c_panten3_pan.Controls.Add(Me.c_od_mz_lim)
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty4)
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty3)
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty2)
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty1)
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty0)
        Me.c_panten3_pan.Controls.Add(Me.c_od_ty)
        Me.c_panten3_pan.Controls.Add(Me.c_od_mz1)
        Me.c_panten3_pan.Controls.Add(Me.c_od_mz0)
        Me.c_panten3_pan.Controls.Add(Me.c_od_mz)
        Me.c_panten3_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten3_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten3_pan.Name = "c_panten3_pan"
        Me.c_panten3_pan.Size = New System.Drawing.Size(280, 105)
        Me.c_panten3_pan.TabIndex = 8
        '
        'c_od_ty6
        '
        Me.c_od_ty6.AutoSize = True
        Me.c_od_ty6.Checked = True
        Me.c_od_ty6.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_ty6.ForeColor = System.Drawing.Color.Silver
        Me.c_od_ty6.Location = New System.Drawing.Point(211, 82)
        Me.c_od_ty6.Name = "c_od_ty6"
        Me.c_od_ty6.Size = New System.Drawing.Size(56, 17)
        Me.c_od_ty6.TabIndex = 74
        Me.c_od_ty6.Text = "Vrd IN"
        Me.c_tip.SetToolTip(Me.c_od_ty6, "VRdi - taglio resistente all'interfaccia (solo per gli step con getto)  [EC2 6.2." & _
                "5 (6.25)]")
        Me.c_od_ty6.UseVisualStyleBackColor = True
        '
        'c_od_ty5
        '
        Me.c_od_ty5.AutoSize = True
        Me.c_od_ty5.Checked = True
        Me.c_od_ty5.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_ty5.ForeColor = System.Drawing.Color.Silver
        Me.c_od_ty5.Location = New System.Drawing.Point(140, 83)
        Me.c_od_ty5.Name = "c_od_ty5"
        Me.c_od_ty5.Size = New System.Drawing.Size(59, 17)
        Me.c_od_ty5.TabIndex = 73
        Me.c_od_ty5.Text = "Vrd SP"
        Me.c_tip.SetToolTip(Me.c_od_ty5, "VRd - taglio resistente senza staffe per CAP [4.1.2.1.3.1 (4.1.24)]")
        Me.c_od_ty5.UseVisualStyleBackColor = True
        '
        'c_od_ty_att
        '
        Me.c_od_ty_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_ty_att.Image = CType(resources.GetObject("c_od_ty_att.Image"), System.Drawing.Image)
        Me.c_od_ty_att.Location = New System.Drawing.Point(256, 38)
        Me.c_od_ty_att.Name = "c_od_ty_att"
        Me.c_od_ty_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_ty_att.TabIndex = 72
        Me.c_tip.SetToolTip(Me.c_od_ty_att, "Attiva tutti i diagrammi")
        Me.c_od_ty_att.UseVisualStyleBackColor = True
        '
        'c_od_ty_lim
        '
        Me.c_od_ty_lim.Location = New System.Drawing.Point(212, 39)
        Me.c_od_ty_lim.Name = "c_od_ty_lim"
        Me.c_od_ty_lim.ReadOnly = True
        Me.c_od_ty_lim.Size = New System.Drawing.Size(40, 20)
        Me.c_od_ty_lim.TabIndex = 71
        '
        'c_od_mz_att
        '
        Me.c_od_mz_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_mz_att.Image = CType(resources.GetObject("c_od_mz_att.Image"), System.Drawing.Image)
        Me.c_od_mz_att.Location = New System.Drawing.Point(255, 2)
        Me.c_od_mz_att.Name = "c_od_mz_att"
        Me.c_od_mz_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_mz_att.TabIndex = 70
        Me.c_tip.SetToolTip(Me.c_od_mz_att, "Attiva tutti i diagrammi")
        Me.c_od_mz_att.UseVisualStyleBackColor = True
        '
        'c_od_mz_lim
        '
        Me.c_od_mz_lim.Location = New System.Drawing.Point(211, 3)
        Me.c_od_mz_lim.Name = "c_od_mz_lim"
        Me.c_od_mz_lim.ReadOnly = True
        Me.c_od_mz_lim.Size = New System.Drawing.Size(40, 20)
        Me.c_od_mz_lim.TabIndex = 69
        '
        'c_od_ty4
        '
        Me.c_od_ty4.AutoSize = True
        Me.c_od_ty4.Checked = True
        Me.c_od_ty4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_ty4.ForeColor = System.Drawing.Color.Silver
        Me.c_od_ty4.Location = New System.Drawing.Point(140, 64)
        Me.c_od_ty4.Name = "c_od_ty4"
        Me.c_od_ty4.Size = New System.Drawing.Size(59, 17)
        Me.c_od_ty4.TabIndex = 45
        Me.c_od_ty4.Text = "Vrd CS"
        Me.c_tip.SetToolTip(Me.c_od_ty4, "VRd - taglio resistente con staffe [4.1.2.1.3.2 (4.1.20)]")
        Me.c_od_ty4.UseVisualStyleBackColor = True
        '
        'c_od_ty3
        '
        Me.c_od_ty3.AutoSize = True
        Me.c_od_ty3.ForeColor = System.Drawing.Color.Silver
        Me.c_od_ty3.Location = New System.Drawing.Point(80, 84)
        Me.c_od_ty3.Name = "c_od_ty3"
        Me.c_od_ty3.Size = New System.Drawing.Size(52, 17)
        Me.c_od_ty3.TabIndex = 11
        Me.c_od_ty3.Text = "VRsd"
        Me.c_tip.SetToolTip(Me.c_od_ty3, "VRsd [4.1.2.3.5.2 (4.1.27)]")
        Me.c_od_ty3.UseVisualStyleBackColor = True
        '
        'c_od_ty2
        '
        Me.c_od_ty2.AutoSize = True
        Me.c_od_ty2.ForeColor = System.Drawing.Color.Silver
        Me.c_od_ty2.Location = New System.Drawing.Point(22, 84)
        Me.c_od_ty2.Name = "c_od_ty2"
        Me.c_od_ty2.Size = New System.Drawing.Size(53, 17)
        Me.c_od_ty2.TabIndex = 10
        Me.c_od_ty2.Text = "VRcd"
        Me.c_tip.SetToolTip(Me.c_od_ty2, "VRcd [4.1.2.3.2.5 (4.1.28)]")
        Me.c_od_ty2.UseVisualStyleBackColor = True
        '
        'c_od_ty1
        '
        Me.c_od_ty1.AutoSize = True
        Me.c_od_ty1.Checked = True
        Me.c_od_ty1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_ty1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_od_ty1.ForeColor = System.Drawing.Color.Silver
        Me.c_od_ty1.Location = New System.Drawing.Point(80, 64)
        Me.c_od_ty1.Name = "c_od_ty1"
        Me.c_od_ty1.Size = New System.Drawing.Size(59, 17)
        Me.c_od_ty1.TabIndex = 9
        Me.c_od_ty1.Text = "Vrd SS"
        Me.c_tip.SetToolTip(Me.c_od_ty1, "VRd - taglio resistente senza staffe [4.1.2.3.5.1 (4.1.23)]")
        Me.c_od_ty1.UseVisualStyleBackColor = True
        '
        'c_od_ty0
        '
        Me.c_od_ty0.AutoSize = True
        Me.c_od_ty0.Checked = True
        Me.c_od_ty0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_ty0.ForeColor = System.Drawing.Color.Silver
        Me.c_od_ty0.Location = New System.Drawing.Point(22, 64)
        Me.c_od_ty0.Name = "c_od_ty0"
        Me.c_od_ty0.Size = New System.Drawing.Size(44, 17)
        Me.c_od_ty0.TabIndex = 8
        Me.c_od_ty0.Text = "Vsd"
        Me.c_tip.SetToolTip(Me.c_od_ty0, "Tagio agente")
        Me.c_od_ty0.UseVisualStyleBackColor = True
        '
        'c_od_ty
        '
        Me.c_od_ty.AutoSize = True
        Me.c_od_ty.Checked = True
        Me.c_od_ty.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_ty.Location = New System.Drawing.Point(4, 44)
        Me.c_od_ty.Name = "c_od_ty"
        Me.c_od_ty.Size = New System.Drawing.Size(85, 17)
        Me.c_od_ty.TabIndex = 5
        Me.c_od_ty.Text = "Taglio (SLU)"
        Me.c_tip.SetToolTip(Me.c_od_ty, "Visualizza il diagramma di taglio Vy allo SLU")
        Me.c_od_ty.UseVisualStyleBackColor = True
        '
        'c_od_mz1
        '
        Me.c_od_mz1.AutoSize = True
        Me.c_od_mz1.Checked = True
        Me.c_od_mz1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_mz1.ForeColor = System.Drawing.Color.Silver
        Me.c_od_mz1.Location = New System.Drawing.Point(80, 22)
        Me.c_od_mz1.Name = "c_od_mz1"
        Me.c_od_mz1.Size = New System.Drawing.Size(44, 17)
        Me.c_od_mz1.TabIndex = 2
        Me.c_od_mz1.Text = "Mrd"
        Me.c_tip.SetToolTip(Me.c_od_mz1, "Momento resistente")
        Me.c_od_mz1.UseVisualStyleBackColor = True
        '
        'c_od_mz0
        '
        Me.c_od_mz0.AutoSize = True
        Me.c_od_mz0.Checked = True
        Me.c_od_mz0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_mz0.ForeColor = System.Drawing.Color.Silver
        Me.c_od_mz0.Location = New System.Drawing.Point(22, 22)
        Me.c_od_mz0.Name = "c_od_mz0"
        Me.c_od_mz0.Size = New System.Drawing.Size(46, 17)
        Me.c_od_mz0.TabIndex = 1
        Me.c_od_mz0.Text = "Msd"
        Me.c_tip.SetToolTip(Me.c_od_mz0, "Momento agente")
        Me.c_od_mz0.UseVisualStyleBackColor = True
        '
        'c_od_mz
        '
        Me.c_od_mz.AutoSize = True
        Me.c_od_mz.Checked = True
        Me.c_od_mz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_mz.Location = New System.Drawing.Point(3, 3)
        Me.c_od_mz.Name = "c_od_mz"
        Me.c_od_mz.Size = New System.Drawing.Size(141, 17)
        Me.c_od_mz.TabIndex = 0
        Me.c_od_mz.Text = "Momento flettente (SLU)"
        Me.c_tip.SetToolTip(Me.c_od_mz, "Visualizza il diagramma di momento Mz allo SLU")
        Me.c_od_mz.UseVisualStyleBackColor = True
        '
        'c_panten4
        '
        Me.c_panten4.Controls.Add(Me.c_panten4_pan)
        Me.c_panten4.Location = New System.Drawing.Point(3, 521)
        Me.c_panten4.Name = "c_panten4"
        Me.c_panten4.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten4.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten4.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten4.PanImmagine = Nothing
        Me.c_panten4.PanTitolo = "SLE - Tensioni"
        Me.c_panten4.Size = New System.Drawing.Size(280, 220)
        Me.c_panten4.TabIndex = 5
        '
        'c_panten4_pan
        '
        Me.c_panten4_pan.Controls.Add(Me.c_od_dy_att)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgq_att)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgf_att)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgr_att)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tvr_att)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcq_att)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcf_att)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcr_att)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tvr0)
        Me.c_panten4_pan.Controls.Add(Me.c_od_dy)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgq_lim)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgf_lim)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcr)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgf1)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgf0)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcr0)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgf)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcr1)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgr_lim)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcr2)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tvr_lim)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tvr)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcr_lim)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tvr1)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcq_lim)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tvr2)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcf_lim)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcq)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcf2)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcf1)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcq0)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcf0)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcf)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcq1)
        Me.c_panten4_pan.Controls.Add(Me.Label15)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tcq2)
        Me.c_panten4_pan.Controls.Add(Me.Label14)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgr)
        Me.c_panten4_pan.Controls.Add(Me.Label13)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgr0)
        Me.c_panten4_pan.Controls.Add(Me.Label12)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgr1)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgq)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgq0)
        Me.c_panten4_pan.Controls.Add(Me.c_od_tgq1)
        Me.c_panten4_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten4_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten4_pan.Name = "c_panten4_pan"
        Me.c_panten4_pan.Size = New System.Drawing.Size(280, 200)
        Me.c_panten4_pan.TabIndex = 8
        '
        'c_od_dy_att
        '
        Me.c_od_dy_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_dy_att.Image = CType(resources.GetObject("c_od_dy_att.Image"), System.Drawing.Image)
        Me.c_od_dy_att.Location = New System.Drawing.Point(255, 0)
        Me.c_od_dy_att.Name = "c_od_dy_att"
        Me.c_od_dy_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_dy_att.TabIndex = 75
        Me.c_tip.SetToolTip(Me.c_od_dy_att, "Attiva tutti i diagrammi")
        Me.c_od_dy_att.UseVisualStyleBackColor = True
        '
        'c_od_tgq_att
        '
        Me.c_od_tgq_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_tgq_att.Image = CType(resources.GetObject("c_od_tgq_att.Image"), System.Drawing.Image)
        Me.c_od_tgq_att.Location = New System.Drawing.Point(255, 171)
        Me.c_od_tgq_att.Name = "c_od_tgq_att"
        Me.c_od_tgq_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_tgq_att.TabIndex = 74
        Me.c_tip.SetToolTip(Me.c_od_tgq_att, "Attiva tutti i diagrammi")
        Me.c_od_tgq_att.UseVisualStyleBackColor = True
        '
        'c_od_tgf_att
        '
        Me.c_od_tgf_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_tgf_att.Image = CType(resources.GetObject("c_od_tgf_att.Image"), System.Drawing.Image)
        Me.c_od_tgf_att.Location = New System.Drawing.Point(255, 151)
        Me.c_od_tgf_att.Name = "c_od_tgf_att"
        Me.c_od_tgf_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_tgf_att.TabIndex = 73
        Me.c_tip.SetToolTip(Me.c_od_tgf_att, "Attiva tutti i diagrammi")
        Me.c_od_tgf_att.UseVisualStyleBackColor = True
        '
        'c_od_tgr_att
        '
        Me.c_od_tgr_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_tgr_att.Image = CType(resources.GetObject("c_od_tgr_att.Image"), System.Drawing.Image)
        Me.c_od_tgr_att.Location = New System.Drawing.Point(255, 129)
        Me.c_od_tgr_att.Name = "c_od_tgr_att"
        Me.c_od_tgr_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_tgr_att.TabIndex = 72
        Me.c_tip.SetToolTip(Me.c_od_tgr_att, "Attiva tutti i diagrammi")
        Me.c_od_tgr_att.UseVisualStyleBackColor = True
        '
        'c_od_tvr_att
        '
        Me.c_od_tvr_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_tvr_att.Image = CType(resources.GetObject("c_od_tvr_att.Image"), System.Drawing.Image)
        Me.c_od_tvr_att.Location = New System.Drawing.Point(255, 105)
        Me.c_od_tvr_att.Name = "c_od_tvr_att"
        Me.c_od_tvr_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_tvr_att.TabIndex = 71
        Me.c_tip.SetToolTip(Me.c_od_tvr_att, "Attiva tutti i diagrammi")
        Me.c_od_tvr_att.UseVisualStyleBackColor = True
        '
        'c_od_tcq_att
        '
        Me.c_od_tcq_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_tcq_att.Image = CType(resources.GetObject("c_od_tcq_att.Image"), System.Drawing.Image)
        Me.c_od_tcq_att.Location = New System.Drawing.Point(255, 81)
        Me.c_od_tcq_att.Name = "c_od_tcq_att"
        Me.c_od_tcq_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_tcq_att.TabIndex = 70
        Me.c_tip.SetToolTip(Me.c_od_tcq_att, "Attiva tutti i diagrammi")
        Me.c_od_tcq_att.UseVisualStyleBackColor = True
        '
        'c_od_tcf_att
        '
        Me.c_od_tcf_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_tcf_att.Image = CType(resources.GetObject("c_od_tcf_att.Image"), System.Drawing.Image)
        Me.c_od_tcf_att.Location = New System.Drawing.Point(255, 61)
        Me.c_od_tcf_att.Name = "c_od_tcf_att"
        Me.c_od_tcf_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_tcf_att.TabIndex = 69
        Me.c_tip.SetToolTip(Me.c_od_tcf_att, "Attiva tutti i diagrammi")
        Me.c_od_tcf_att.UseVisualStyleBackColor = True
        '
        'c_od_tcr_att
        '
        Me.c_od_tcr_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_tcr_att.Image = CType(resources.GetObject("c_od_tcr_att.Image"), System.Drawing.Image)
        Me.c_od_tcr_att.Location = New System.Drawing.Point(255, 38)
        Me.c_od_tcr_att.Name = "c_od_tcr_att"
        Me.c_od_tcr_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_tcr_att.TabIndex = 68
        Me.c_tip.SetToolTip(Me.c_od_tcr_att, "Attiva tutti i diagrammi")
        Me.c_od_tcr_att.UseVisualStyleBackColor = True
        '
        'c_od_tvr0
        '
        Me.c_od_tvr0.AutoSize = True
        Me.c_od_tvr0.Checked = True
        Me.c_od_tvr0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tvr0.Location = New System.Drawing.Point(87, 109)
        Me.c_od_tvr0.Name = "c_od_tvr0"
        Me.c_od_tvr0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tvr0.TabIndex = 28
        Me.c_tip.SetToolTip(Me.c_od_tvr0, "Tensione per il gruppo di cavi più vicini al lembo inferiore")
        Me.c_od_tvr0.UseVisualStyleBackColor = True
        '
        'c_od_dy
        '
        Me.c_od_dy.AutoSize = True
        Me.c_od_dy.Checked = True
        Me.c_od_dy.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dy.Location = New System.Drawing.Point(3, 3)
        Me.c_od_dy.Name = "c_od_dy"
        Me.c_od_dy.Size = New System.Drawing.Size(136, 17)
        Me.c_od_dy.TabIndex = 12
        Me.c_od_dy.Text = "Deformazioni Y (RARA)"
        Me.c_tip.SetToolTip(Me.c_od_dy, "Visualizza la deformata")
        Me.c_od_dy.UseVisualStyleBackColor = True
        '
        'c_od_tgq_lim
        '
        Me.c_od_tgq_lim.Location = New System.Drawing.Point(171, 173)
        Me.c_od_tgq_lim.Name = "c_od_tgq_lim"
        Me.c_od_tgq_lim.ReadOnly = True
        Me.c_od_tgq_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_tgq_lim.TabIndex = 65
        '
        'c_od_tgf_lim
        '
        Me.c_od_tgf_lim.Location = New System.Drawing.Point(171, 151)
        Me.c_od_tgf_lim.Name = "c_od_tgf_lim"
        Me.c_od_tgf_lim.ReadOnly = True
        Me.c_od_tgf_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_tgf_lim.TabIndex = 64
        '
        'c_od_tcr
        '
        Me.c_od_tcr.AutoSize = True
        Me.c_od_tcr.Checked = True
        Me.c_od_tcr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tcr.Location = New System.Drawing.Point(3, 43)
        Me.c_od_tcr.Name = "c_od_tcr"
        Me.c_od_tcr.Size = New System.Drawing.Size(79, 17)
        Me.c_od_tcr.TabIndex = 20
        Me.c_od_tcr.Text = "CLS-RARA"
        Me.c_tip.SetToolTip(Me.c_od_tcr, "Visualizza il diagramma di tensione nel cls della trave, allo SLE (combinazione r" & _
                "ara)")
        Me.c_od_tcr.UseVisualStyleBackColor = True
        '
        'c_od_tgf1
        '
        Me.c_od_tgf1.AutoSize = True
        Me.c_od_tgf1.Location = New System.Drawing.Point(143, 155)
        Me.c_od_tgf1.Name = "c_od_tgf1"
        Me.c_od_tgf1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tgf1.TabIndex = 63
        Me.c_tip.SetToolTip(Me.c_od_tgf1, "Tensione limite di verifica, nel cls del getto in opera (se presente)")
        Me.c_od_tgf1.UseVisualStyleBackColor = True
        '
        'c_od_tgf0
        '
        Me.c_od_tgf0.AutoSize = True
        Me.c_od_tgf0.Checked = True
        Me.c_od_tgf0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tgf0.Location = New System.Drawing.Point(101, 155)
        Me.c_od_tgf0.Name = "c_od_tgf0"
        Me.c_od_tgf0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tgf0.TabIndex = 62
        Me.c_tip.SetToolTip(Me.c_od_tgf0, "Tensione nel cls del getto in opera (se presente)")
        Me.c_od_tgf0.UseVisualStyleBackColor = True
        '
        'c_od_tcr0
        '
        Me.c_od_tcr0.AutoSize = True
        Me.c_od_tcr0.Checked = True
        Me.c_od_tcr0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tcr0.Location = New System.Drawing.Point(87, 43)
        Me.c_od_tcr0.Name = "c_od_tcr0"
        Me.c_od_tcr0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tcr0.TabIndex = 22
        Me.c_tip.SetToolTip(Me.c_od_tcr0, "Tensione nel cls della trave, al lembo inferiore")
        Me.c_od_tcr0.UseVisualStyleBackColor = True
        '
        'c_od_tgf
        '
        Me.c_od_tgf.AutoSize = True
        Me.c_od_tgf.Checked = True
        Me.c_od_tgf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tgf.Location = New System.Drawing.Point(3, 155)
        Me.c_od_tgf.Name = "c_od_tgf"
        Me.c_od_tgf.Size = New System.Drawing.Size(80, 17)
        Me.c_od_tgf.TabIndex = 61
        Me.c_od_tgf.Text = "GET-FREQ"
        Me.c_tip.SetToolTip(Me.c_od_tgf, "Visualizza il diagramma di tensione nel cls del getto in opera (se presente), allo" & _
                " SLE (combinazione frequente)")
        Me.c_od_tgf.UseVisualStyleBackColor = True
        '
        'c_od_tcr1
        '
        Me.c_od_tcr1.AutoSize = True
        Me.c_od_tcr1.Checked = True
        Me.c_od_tcr1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tcr1.Location = New System.Drawing.Point(115, 43)
        Me.c_od_tcr1.Name = "c_od_tcr1"
        Me.c_od_tcr1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tcr1.TabIndex = 24
        Me.c_tip.SetToolTip(Me.c_od_tcr1, "Tensione nel cls della trave, al lembo superiore")
        Me.c_od_tcr1.UseVisualStyleBackColor = True
        '
        'c_od_tgr_lim
        '
        Me.c_od_tgr_lim.Location = New System.Drawing.Point(171, 129)
        Me.c_od_tgr_lim.Name = "c_od_tgr_lim"
        Me.c_od_tgr_lim.ReadOnly = True
        Me.c_od_tgr_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_tgr_lim.TabIndex = 60
        '
        'c_od_tcr2
        '
        Me.c_od_tcr2.AutoSize = True
        Me.c_od_tcr2.Location = New System.Drawing.Point(143, 43)
        Me.c_od_tcr2.Name = "c_od_tcr2"
        Me.c_od_tcr2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tcr2.TabIndex = 25
        Me.c_tip.SetToolTip(Me.c_od_tcr2, "Tensione limite di verifica, nel cls della trave")
        Me.c_od_tcr2.UseVisualStyleBackColor = True
        '
        'c_od_tvr_lim
        '
        Me.c_od_tvr_lim.Location = New System.Drawing.Point(171, 105)
        Me.c_od_tvr_lim.Name = "c_od_tvr_lim"
        Me.c_od_tvr_lim.ReadOnly = True
        Me.c_od_tvr_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_tvr_lim.TabIndex = 59
        '
        'c_od_tvr
        '
        Me.c_od_tvr.AutoSize = True
        Me.c_od_tvr.Checked = True
        Me.c_od_tvr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tvr.Location = New System.Drawing.Point(3, 109)
        Me.c_od_tvr.Name = "c_od_tvr"
        Me.c_od_tvr.Size = New System.Drawing.Size(83, 17)
        Me.c_od_tvr.TabIndex = 26
        Me.c_od_tvr.Text = "CAVI-RARA"
        Me.c_tip.SetToolTip(Me.c_od_tvr, "Visualizza il diagramma di tensione nei cavi, allo SLE (combinazione rara)")
        Me.c_od_tvr.UseVisualStyleBackColor = True
        '
        'c_od_tcr_lim
        '
        Me.c_od_tcr_lim.Location = New System.Drawing.Point(171, 39)
        Me.c_od_tcr_lim.Name = "c_od_tcr_lim"
        Me.c_od_tcr_lim.ReadOnly = True
        Me.c_od_tcr_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_tcr_lim.TabIndex = 51
        '
        'c_od_tvr1
        '
        Me.c_od_tvr1.AutoSize = True
        Me.c_od_tvr1.Checked = True
        Me.c_od_tvr1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tvr1.Location = New System.Drawing.Point(115, 109)
        Me.c_od_tvr1.Name = "c_od_tvr1"
        Me.c_od_tvr1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tvr1.TabIndex = 29
        Me.c_tip.SetToolTip(Me.c_od_tvr1, "Tensione per il gruppo di cavi più vicini al lembo superiore")
        Me.c_od_tvr1.UseVisualStyleBackColor = True
        '
        'c_od_tcq_lim
        '
        Me.c_od_tcq_lim.Location = New System.Drawing.Point(171, 83)
        Me.c_od_tcq_lim.Name = "c_od_tcq_lim"
        Me.c_od_tcq_lim.ReadOnly = True
        Me.c_od_tcq_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_tcq_lim.TabIndex = 58
        '
        'c_od_tvr2
        '
        Me.c_od_tvr2.AutoSize = True
        Me.c_od_tvr2.Location = New System.Drawing.Point(143, 109)
        Me.c_od_tvr2.Name = "c_od_tvr2"
        Me.c_od_tvr2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tvr2.TabIndex = 30
        Me.c_tip.SetToolTip(Me.c_od_tvr2, "Tensione limite di verifica")
        Me.c_od_tvr2.UseVisualStyleBackColor = True
        '
        'c_od_tcf_lim
        '
        Me.c_od_tcf_lim.Location = New System.Drawing.Point(171, 61)
        Me.c_od_tcf_lim.Name = "c_od_tcf_lim"
        Me.c_od_tcf_lim.ReadOnly = True
        Me.c_od_tcf_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_tcf_lim.TabIndex = 57
        '
        'c_od_tcq
        '
        Me.c_od_tcq.AutoSize = True
        Me.c_od_tcq.Checked = True
        Me.c_od_tcq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tcq.Location = New System.Drawing.Point(3, 85)
        Me.c_od_tcq.Name = "c_od_tcq"
        Me.c_od_tcq.Size = New System.Drawing.Size(64, 17)
        Me.c_od_tcq.TabIndex = 31
        Me.c_od_tcq.Text = "CLS QP"
        Me.c_tip.SetToolTip(Me.c_od_tcq, "Visualizza il diagramma di tensione nel cls della trave, allo SLE (combinazione q" & _
                "uasi permanente)")
        Me.c_od_tcq.UseVisualStyleBackColor = True
        '
        'c_od_tcf2
        '
        Me.c_od_tcf2.AutoSize = True
        Me.c_od_tcf2.Location = New System.Drawing.Point(143, 65)
        Me.c_od_tcf2.Name = "c_od_tcf2"
        Me.c_od_tcf2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tcf2.TabIndex = 56
        Me.c_tip.SetToolTip(Me.c_od_tcf2, "Tensione limite di verifica, nel cls della trave")
        Me.c_od_tcf2.UseVisualStyleBackColor = True
        '
        'c_od_tcf1
        '
        Me.c_od_tcf1.AutoSize = True
        Me.c_od_tcf1.Checked = True
        Me.c_od_tcf1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tcf1.Location = New System.Drawing.Point(115, 65)
        Me.c_od_tcf1.Name = "c_od_tcf1"
        Me.c_od_tcf1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tcf1.TabIndex = 55
        Me.c_tip.SetToolTip(Me.c_od_tcf1, "Tensione nel cls della trave, al lembo superiore")
        Me.c_od_tcf1.UseVisualStyleBackColor = True
        '
        'c_od_tcq0
        '
        Me.c_od_tcq0.AutoSize = True
        Me.c_od_tcq0.Checked = True
        Me.c_od_tcq0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tcq0.Location = New System.Drawing.Point(87, 85)
        Me.c_od_tcq0.Name = "c_od_tcq0"
        Me.c_od_tcq0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tcq0.TabIndex = 33
        Me.c_tip.SetToolTip(Me.c_od_tcq0, "Tensione nel cls della trave, al lembo inferiore")
        Me.c_od_tcq0.UseVisualStyleBackColor = True
        '
        'c_od_tcf0
        '
        Me.c_od_tcf0.AutoSize = True
        Me.c_od_tcf0.Checked = True
        Me.c_od_tcf0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tcf0.Location = New System.Drawing.Point(87, 65)
        Me.c_od_tcf0.Name = "c_od_tcf0"
        Me.c_od_tcf0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tcf0.TabIndex = 54
        Me.c_tip.SetToolTip(Me.c_od_tcf0, "Tensione nel cls della trave, al lembo inferiore")
        Me.c_od_tcf0.UseVisualStyleBackColor = True
        '
        'c_od_tcf
        '
        Me.c_od_tcf.AutoSize = True
        Me.c_od_tcf.Checked = True
        Me.c_od_tcf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tcf.Location = New System.Drawing.Point(3, 65)
        Me.c_od_tcf.Name = "c_od_tcf"
        Me.c_od_tcf.Size = New System.Drawing.Size(78, 17)
        Me.c_od_tcf.TabIndex = 53
        Me.c_od_tcf.Text = "CLS-FREQ"
        Me.c_tip.SetToolTip(Me.c_od_tcf, "Visualizza il diagramma di tensione nel cls della trave, allo SLE (combinazione f" & _
                "requente)")
        Me.c_od_tcf.UseVisualStyleBackColor = True
        '
        'c_od_tcq1
        '
        Me.c_od_tcq1.AutoSize = True
        Me.c_od_tcq1.Checked = True
        Me.c_od_tcq1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tcq1.Location = New System.Drawing.Point(115, 85)
        Me.c_od_tcq1.Name = "c_od_tcq1"
        Me.c_od_tcq1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tcq1.TabIndex = 35
        Me.c_tip.SetToolTip(Me.c_od_tcq1, "Tensione nel cls della trave, al lembo superiore")
        Me.c_od_tcq1.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(175, 23)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(42, 13)
        Me.Label15.TabIndex = 52
        Me.Label15.Text = "LIMITE"
        Me.c_tip.SetToolTip(Me.Label15, "Percentuale di fluage, allo step attuale, rispetto al valore massimo")
        '
        'c_od_tcq2
        '
        Me.c_od_tcq2.AutoSize = True
        Me.c_od_tcq2.Location = New System.Drawing.Point(143, 85)
        Me.c_od_tcq2.Name = "c_od_tcq2"
        Me.c_od_tcq2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tcq2.TabIndex = 36
        Me.c_tip.SetToolTip(Me.c_od_tcq2, "Tensione limite di verifica, nel cls della trave")
        Me.c_od_tcq2.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(135, 23)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(30, 13)
        Me.Label14.TabIndex = 50
        Me.Label14.Text = "MAX"
        Me.c_tip.SetToolTip(Me.Label14, "Percentuale di fluage, allo step attuale, rispetto al valore massimo")
        '
        'c_od_tgr
        '
        Me.c_od_tgr.AutoSize = True
        Me.c_od_tgr.Checked = True
        Me.c_od_tgr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tgr.Location = New System.Drawing.Point(3, 133)
        Me.c_od_tgr.Name = "c_od_tgr"
        Me.c_od_tgr.Size = New System.Drawing.Size(81, 17)
        Me.c_od_tgr.TabIndex = 37
        Me.c_od_tgr.Text = "GET-RARA"
        Me.c_tip.SetToolTip(Me.c_od_tgr, "Visualizza il diagramma di tensione nel cls del getto in opera (se presente), all" & _
                "o SLE (combinazione rara)")
        Me.c_od_tgr.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(107, 23)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(29, 13)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "SUP"
        Me.c_tip.SetToolTip(Me.Label13, "Percentuale di fluage, allo step attuale, rispetto al valore massimo")
        '
        'c_od_tgr0
        '
        Me.c_od_tgr0.AutoSize = True
        Me.c_od_tgr0.Checked = True
        Me.c_od_tgr0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tgr0.Location = New System.Drawing.Point(101, 133)
        Me.c_od_tgr0.Name = "c_od_tgr0"
        Me.c_od_tgr0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tgr0.TabIndex = 38
        Me.c_tip.SetToolTip(Me.c_od_tgr0, "Tensione nel cls del getto in opera (se presente)")
        Me.c_od_tgr0.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(83, 23)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 13)
        Me.Label12.TabIndex = 48
        Me.Label12.Text = "INF"
        Me.c_tip.SetToolTip(Me.Label12, "Percentuale di fluage, allo step attuale, rispetto al valore massimo")
        '
        'c_od_tgr1
        '
        Me.c_od_tgr1.AutoSize = True
        Me.c_od_tgr1.Location = New System.Drawing.Point(143, 133)
        Me.c_od_tgr1.Name = "c_od_tgr1"
        Me.c_od_tgr1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tgr1.TabIndex = 40
        Me.c_tip.SetToolTip(Me.c_od_tgr1, "Tensione limite di verifica, nel cls del getto in opera (se presente)")
        Me.c_od_tgr1.UseVisualStyleBackColor = True
        '
        'c_od_tgq
        '
        Me.c_od_tgq.AutoSize = True
        Me.c_od_tgq.Checked = True
        Me.c_od_tgq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tgq.Location = New System.Drawing.Point(3, 175)
        Me.c_od_tgq.Name = "c_od_tgq"
        Me.c_od_tgq.Size = New System.Drawing.Size(66, 17)
        Me.c_od_tgq.TabIndex = 41
        Me.c_od_tgq.Text = "GET-QP"
        Me.c_tip.SetToolTip(Me.c_od_tgq, "Visualizza il diagramma di tensione nel cls del getto in opera (se presente), all" & _
                "o SLE (combinazione quasi permanente)")
        Me.c_od_tgq.UseVisualStyleBackColor = True
        '
        'c_od_tgq0
        '
        Me.c_od_tgq0.AutoSize = True
        Me.c_od_tgq0.Checked = True
        Me.c_od_tgq0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_tgq0.Location = New System.Drawing.Point(101, 177)
        Me.c_od_tgq0.Name = "c_od_tgq0"
        Me.c_od_tgq0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tgq0.TabIndex = 42
        Me.c_tip.SetToolTip(Me.c_od_tgq0, "Tensione nel cls del getto in opera (se presente)")
        Me.c_od_tgq0.UseVisualStyleBackColor = True
        '
        'c_od_tgq1
        '
        Me.c_od_tgq1.AutoSize = True
        Me.c_od_tgq1.Location = New System.Drawing.Point(143, 177)
        Me.c_od_tgq1.Name = "c_od_tgq1"
        Me.c_od_tgq1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_tgq1.TabIndex = 44
        Me.c_tip.SetToolTip(Me.c_od_tgq1, "Tensione limite di verifica, nel cls del getto in opera (se presente)")
        Me.c_od_tgq1.UseVisualStyleBackColor = True
        '
        'c_panten5
        '
        Me.c_panten5.Controls.Add(Me.c_panten5_pan)
        Me.c_panten5.Location = New System.Drawing.Point(3, 747)
        Me.c_panten5.Name = "c_panten5"
        Me.c_panten5.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten5.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten5.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten5.PanImmagine = Nothing
        Me.c_panten5.PanTitolo = "SLE - Fessurazione - Tensione"
        Me.c_panten5.Size = New System.Drawing.Size(280, 89)
        Me.c_panten5.TabIndex = 6
        '
        'c_panten5_pan
        '
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcq_att)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcf_att)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcr_att)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcr_lim)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcr)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcq_lim)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcr0)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcf_lim)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcr1)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcf2)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcr2)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcf1)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcq)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcf0)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcq0)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcf)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcq1)
        Me.c_panten5_pan.Controls.Add(Me.c_od_dcq2)
        Me.c_panten5_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten5_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten5_pan.Name = "c_panten5_pan"
        Me.c_panten5_pan.Size = New System.Drawing.Size(280, 69)
        Me.c_panten5_pan.TabIndex = 8
        '
        'c_od_dcq_att
        '
        Me.c_od_dcq_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_dcq_att.Image = CType(resources.GetObject("c_od_dcq_att.Image"), System.Drawing.Image)
        Me.c_od_dcq_att.Location = New System.Drawing.Point(255, 46)
        Me.c_od_dcq_att.Name = "c_od_dcq_att"
        Me.c_od_dcq_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_dcq_att.TabIndex = 84
        Me.c_tip.SetToolTip(Me.c_od_dcq_att, "Attiva tutti i diagrammi")
        Me.c_od_dcq_att.UseVisualStyleBackColor = True
        '
        'c_od_dcf_att
        '
        Me.c_od_dcf_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_dcf_att.Image = CType(resources.GetObject("c_od_dcf_att.Image"), System.Drawing.Image)
        Me.c_od_dcf_att.Location = New System.Drawing.Point(255, 26)
        Me.c_od_dcf_att.Name = "c_od_dcf_att"
        Me.c_od_dcf_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_dcf_att.TabIndex = 83
        Me.c_tip.SetToolTip(Me.c_od_dcf_att, "Attiva tutti i diagrammi")
        Me.c_od_dcf_att.UseVisualStyleBackColor = True
        '
        'c_od_dcr_att
        '
        Me.c_od_dcr_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_dcr_att.Image = CType(resources.GetObject("c_od_dcr_att.Image"), System.Drawing.Image)
        Me.c_od_dcr_att.Location = New System.Drawing.Point(255, 4)
        Me.c_od_dcr_att.Name = "c_od_dcr_att"
        Me.c_od_dcr_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_dcr_att.TabIndex = 82
        Me.c_tip.SetToolTip(Me.c_od_dcr_att, "Attiva tutti i diagrammi")
        Me.c_od_dcr_att.UseVisualStyleBackColor = True
        '
        'c_od_dcr_lim
        '
        Me.c_od_dcr_lim.Location = New System.Drawing.Point(171, 4)
        Me.c_od_dcr_lim.Name = "c_od_dcr_lim"
        Me.c_od_dcr_lim.ReadOnly = True
        Me.c_od_dcr_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_dcr_lim.TabIndex = 75
        '
        'c_od_dcr
        '
        Me.c_od_dcr.AutoSize = True
        Me.c_od_dcr.Checked = True
        Me.c_od_dcr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dcr.Location = New System.Drawing.Point(3, 8)
        Me.c_od_dcr.Name = "c_od_dcr"
        Me.c_od_dcr.Size = New System.Drawing.Size(79, 17)
        Me.c_od_dcr.TabIndex = 67
        Me.c_od_dcr.Text = "CLS-RARA"
        Me.c_tip.SetToolTip(Me.c_od_dcr, "Visualizza il diagramma di tensione nel cls della trave, allo SLE (combinazione r" & _
                "ara)")
        Me.c_od_dcr.UseVisualStyleBackColor = True
        '
        'c_od_dcq_lim
        '
        Me.c_od_dcq_lim.Location = New System.Drawing.Point(171, 48)
        Me.c_od_dcq_lim.Name = "c_od_dcq_lim"
        Me.c_od_dcq_lim.ReadOnly = True
        Me.c_od_dcq_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_dcq_lim.TabIndex = 81
        '
        'c_od_dcr0
        '
        Me.c_od_dcr0.AutoSize = True
        Me.c_od_dcr0.Checked = True
        Me.c_od_dcr0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dcr0.Location = New System.Drawing.Point(87, 8)
        Me.c_od_dcr0.Name = "c_od_dcr0"
        Me.c_od_dcr0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_dcr0.TabIndex = 68
        Me.c_tip.SetToolTip(Me.c_od_dcr0, "Tensione nel cls della trave, al lembo inferiore")
        Me.c_od_dcr0.UseVisualStyleBackColor = True
        '
        'c_od_dcf_lim
        '
        Me.c_od_dcf_lim.Location = New System.Drawing.Point(171, 26)
        Me.c_od_dcf_lim.Name = "c_od_dcf_lim"
        Me.c_od_dcf_lim.ReadOnly = True
        Me.c_od_dcf_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_dcf_lim.TabIndex = 80
        '
        'c_od_dcr1
        '
        Me.c_od_dcr1.AutoSize = True
        Me.c_od_dcr1.Checked = True
        Me.c_od_dcr1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dcr1.Location = New System.Drawing.Point(115, 8)
        Me.c_od_dcr1.Name = "c_od_dcr1"
        Me.c_od_dcr1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_dcr1.TabIndex = 69
        Me.c_tip.SetToolTip(Me.c_od_dcr1, "Tensione nel cls della trave, al lembo superiore")
        Me.c_od_dcr1.UseVisualStyleBackColor = True
        '
        'c_od_dcf2
        '
        Me.c_od_dcf2.AutoSize = True
        Me.c_od_dcf2.Location = New System.Drawing.Point(143, 30)
        Me.c_od_dcf2.Name = "c_od_dcf2"
        Me.c_od_dcf2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_dcf2.TabIndex = 79
        Me.c_tip.SetToolTip(Me.c_od_dcf2, "Tensione limite di verifica, nel cls della trave")
        Me.c_od_dcf2.UseVisualStyleBackColor = True
        '
        'c_od_dcr2
        '
        Me.c_od_dcr2.AutoSize = True
        Me.c_od_dcr2.Location = New System.Drawing.Point(143, 8)
        Me.c_od_dcr2.Name = "c_od_dcr2"
        Me.c_od_dcr2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_dcr2.TabIndex = 70
        Me.c_tip.SetToolTip(Me.c_od_dcr2, "Tensione limite di verifica, nel cls della trave")
        Me.c_od_dcr2.UseVisualStyleBackColor = True
        '
        'c_od_dcf1
        '
        Me.c_od_dcf1.AutoSize = True
        Me.c_od_dcf1.Checked = True
        Me.c_od_dcf1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dcf1.Location = New System.Drawing.Point(115, 30)
        Me.c_od_dcf1.Name = "c_od_dcf1"
        Me.c_od_dcf1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_dcf1.TabIndex = 78
        Me.c_tip.SetToolTip(Me.c_od_dcf1, "Tensione nel cls della trave, al lembo superiore")
        Me.c_od_dcf1.UseVisualStyleBackColor = True
        '
        'c_od_dcq
        '
        Me.c_od_dcq.AutoSize = True
        Me.c_od_dcq.Checked = True
        Me.c_od_dcq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dcq.Location = New System.Drawing.Point(3, 50)
        Me.c_od_dcq.Name = "c_od_dcq"
        Me.c_od_dcq.Size = New System.Drawing.Size(64, 17)
        Me.c_od_dcq.TabIndex = 71
        Me.c_od_dcq.Text = "CLS QP"
        Me.c_tip.SetToolTip(Me.c_od_dcq, "Visualizza il diagramma di tensione nel cls della trave, allo SLE (combinazione q" & _
                "uasi permanente)")
        Me.c_od_dcq.UseVisualStyleBackColor = True
        '
        'c_od_dcf0
        '
        Me.c_od_dcf0.AutoSize = True
        Me.c_od_dcf0.Checked = True
        Me.c_od_dcf0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dcf0.Location = New System.Drawing.Point(87, 30)
        Me.c_od_dcf0.Name = "c_od_dcf0"
        Me.c_od_dcf0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_dcf0.TabIndex = 77
        Me.c_tip.SetToolTip(Me.c_od_dcf0, "Tensione nel cls della trave, al lembo inferiore")
        Me.c_od_dcf0.UseVisualStyleBackColor = True
        '
        'c_od_dcq0
        '
        Me.c_od_dcq0.AutoSize = True
        Me.c_od_dcq0.Checked = True
        Me.c_od_dcq0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dcq0.Location = New System.Drawing.Point(87, 50)
        Me.c_od_dcq0.Name = "c_od_dcq0"
        Me.c_od_dcq0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_dcq0.TabIndex = 72
        Me.c_tip.SetToolTip(Me.c_od_dcq0, "Tensione nel cls della trave, al lembo inferiore")
        Me.c_od_dcq0.UseVisualStyleBackColor = True
        '
        'c_od_dcf
        '
        Me.c_od_dcf.AutoSize = True
        Me.c_od_dcf.Checked = True
        Me.c_od_dcf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dcf.Location = New System.Drawing.Point(3, 30)
        Me.c_od_dcf.Name = "c_od_dcf"
        Me.c_od_dcf.Size = New System.Drawing.Size(78, 17)
        Me.c_od_dcf.TabIndex = 76
        Me.c_od_dcf.Text = "CLS-FREQ"
        Me.c_tip.SetToolTip(Me.c_od_dcf, "Visualizza il diagramma di tensione nel cls della trave, allo SLE (combinazione f" & _
                "requente)")
        Me.c_od_dcf.UseVisualStyleBackColor = True
        '
        'c_od_dcq1
        '
        Me.c_od_dcq1.AutoSize = True
        Me.c_od_dcq1.Checked = True
        Me.c_od_dcq1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_dcq1.Location = New System.Drawing.Point(115, 50)
        Me.c_od_dcq1.Name = "c_od_dcq1"
        Me.c_od_dcq1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_dcq1.TabIndex = 73
        Me.c_tip.SetToolTip(Me.c_od_dcq1, "Tensione nel cls della trave, al lembo superiore")
        Me.c_od_dcq1.UseVisualStyleBackColor = True
        '
        'c_od_dcq2
        '
        Me.c_od_dcq2.AutoSize = True
        Me.c_od_dcq2.Location = New System.Drawing.Point(143, 50)
        Me.c_od_dcq2.Name = "c_od_dcq2"
        Me.c_od_dcq2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_dcq2.TabIndex = 74
        Me.c_tip.SetToolTip(Me.c_od_dcq2, "Tensione limite di verifica, nel cls della trave")
        Me.c_od_dcq2.UseVisualStyleBackColor = True
        '
        'c_panten6
        '
        Me.c_panten6.Controls.Add(Me.c_panten6_pan)
        Me.c_panten6.Location = New System.Drawing.Point(3, 842)
        Me.c_panten6.Name = "c_panten6"
        Me.c_panten6.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten6.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten6.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten6.PanImmagine = Nothing
        Me.c_panten6.PanTitolo = "SLE - Fessurazione - Apertura"
        Me.c_panten6.Size = New System.Drawing.Size(280, 89)
        Me.c_panten6.TabIndex = 7
        '
        'c_panten6_pan
        '
        Me.c_panten6_pan.Controls.Add(Me.c_od_acq_att)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acf_att)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acr_att)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acr_lim)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acr)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acq_lim)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acr0)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acf_lim)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acr1)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acf2)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acr2)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acf1)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acq)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acf0)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acq0)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acf)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acq1)
        Me.c_panten6_pan.Controls.Add(Me.c_od_acq2)
        Me.c_panten6_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten6_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten6_pan.Name = "c_panten6_pan"
        Me.c_panten6_pan.Size = New System.Drawing.Size(280, 69)
        Me.c_panten6_pan.TabIndex = 8
        '
        'c_od_acq_att
        '
        Me.c_od_acq_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_acq_att.Image = CType(resources.GetObject("c_od_acq_att.Image"), System.Drawing.Image)
        Me.c_od_acq_att.Location = New System.Drawing.Point(255, 46)
        Me.c_od_acq_att.Name = "c_od_acq_att"
        Me.c_od_acq_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_acq_att.TabIndex = 84
        Me.c_tip.SetToolTip(Me.c_od_acq_att, "Attiva tutti i diagrammi")
        Me.c_od_acq_att.UseVisualStyleBackColor = True
        '
        'c_od_acf_att
        '
        Me.c_od_acf_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_acf_att.Image = CType(resources.GetObject("c_od_acf_att.Image"), System.Drawing.Image)
        Me.c_od_acf_att.Location = New System.Drawing.Point(255, 26)
        Me.c_od_acf_att.Name = "c_od_acf_att"
        Me.c_od_acf_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_acf_att.TabIndex = 83
        Me.c_tip.SetToolTip(Me.c_od_acf_att, "Attiva tutti i diagrammi")
        Me.c_od_acf_att.UseVisualStyleBackColor = True
        '
        'c_od_acr_att
        '
        Me.c_od_acr_att.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.c_od_acr_att.Image = CType(resources.GetObject("c_od_acr_att.Image"), System.Drawing.Image)
        Me.c_od_acr_att.Location = New System.Drawing.Point(255, 4)
        Me.c_od_acr_att.Name = "c_od_acr_att"
        Me.c_od_acr_att.Size = New System.Drawing.Size(23, 23)
        Me.c_od_acr_att.TabIndex = 82
        Me.c_tip.SetToolTip(Me.c_od_acr_att, "Attiva tutti i diagrammi")
        Me.c_od_acr_att.UseVisualStyleBackColor = True
        '
        'c_od_acr_lim
        '
        Me.c_od_acr_lim.Location = New System.Drawing.Point(171, 4)
        Me.c_od_acr_lim.Name = "c_od_acr_lim"
        Me.c_od_acr_lim.ReadOnly = True
        Me.c_od_acr_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_acr_lim.TabIndex = 75
        '
        'c_od_acr
        '
        Me.c_od_acr.AutoSize = True
        Me.c_od_acr.Checked = True
        Me.c_od_acr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_acr.Location = New System.Drawing.Point(3, 8)
        Me.c_od_acr.Name = "c_od_acr"
        Me.c_od_acr.Size = New System.Drawing.Size(79, 17)
        Me.c_od_acr.TabIndex = 67
        Me.c_od_acr.Text = "CLS-RARA"
        Me.c_tip.SetToolTip(Me.c_od_acr, "Visualizza il diagramma di apertura fessure nel cls della trave, allo SLE (combin" & _
                "azione rara)")
        Me.c_od_acr.UseVisualStyleBackColor = True
        '
        'c_od_acq_lim
        '
        Me.c_od_acq_lim.Location = New System.Drawing.Point(171, 48)
        Me.c_od_acq_lim.Name = "c_od_acq_lim"
        Me.c_od_acq_lim.ReadOnly = True
        Me.c_od_acq_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_acq_lim.TabIndex = 81
        '
        'c_od_acr0
        '
        Me.c_od_acr0.AutoSize = True
        Me.c_od_acr0.Checked = True
        Me.c_od_acr0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_acr0.Location = New System.Drawing.Point(87, 8)
        Me.c_od_acr0.Name = "c_od_acr0"
        Me.c_od_acr0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_acr0.TabIndex = 68
        Me.c_tip.SetToolTip(Me.c_od_acr0, "Apertura fessure nel cls della trave, al lembo inferiore")
        Me.c_od_acr0.UseVisualStyleBackColor = True
        '
        'c_od_acf_lim
        '
        Me.c_od_acf_lim.Location = New System.Drawing.Point(171, 26)
        Me.c_od_acf_lim.Name = "c_od_acf_lim"
        Me.c_od_acf_lim.ReadOnly = True
        Me.c_od_acf_lim.Size = New System.Drawing.Size(80, 20)
        Me.c_od_acf_lim.TabIndex = 80
        '
        'c_od_acr1
        '
        Me.c_od_acr1.AutoSize = True
        Me.c_od_acr1.Checked = True
        Me.c_od_acr1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_acr1.Location = New System.Drawing.Point(115, 8)
        Me.c_od_acr1.Name = "c_od_acr1"
        Me.c_od_acr1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_acr1.TabIndex = 69
        Me.c_tip.SetToolTip(Me.c_od_acr1, "Apertura fessure nel cls della trave, al lembo superiore")
        Me.c_od_acr1.UseVisualStyleBackColor = True
        '
        'c_od_acf2
        '
        Me.c_od_acf2.AutoSize = True
        Me.c_od_acf2.Location = New System.Drawing.Point(143, 30)
        Me.c_od_acf2.Name = "c_od_acf2"
        Me.c_od_acf2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_acf2.TabIndex = 79
        Me.c_tip.SetToolTip(Me.c_od_acf2, "Apertura fessure limite di verifica, nel cls della trave")
        Me.c_od_acf2.UseVisualStyleBackColor = True
        '
        'c_od_acr2
        '
        Me.c_od_acr2.AutoSize = True
        Me.c_od_acr2.Location = New System.Drawing.Point(143, 8)
        Me.c_od_acr2.Name = "c_od_acr2"
        Me.c_od_acr2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_acr2.TabIndex = 70
        Me.c_tip.SetToolTip(Me.c_od_acr2, "Apertura fessure limite di verifica, nel cls della trave")
        Me.c_od_acr2.UseVisualStyleBackColor = True
        '
        'c_od_acf1
        '
        Me.c_od_acf1.AutoSize = True
        Me.c_od_acf1.Checked = True
        Me.c_od_acf1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_acf1.Location = New System.Drawing.Point(115, 30)
        Me.c_od_acf1.Name = "c_od_acf1"
        Me.c_od_acf1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_acf1.TabIndex = 78
        Me.c_tip.SetToolTip(Me.c_od_acf1, "Apertura fessure nel cls della trave, al lembo superiore")
        Me.c_od_acf1.UseVisualStyleBackColor = True
        '
        'c_od_acq
        '
        Me.c_od_acq.AutoSize = True
        Me.c_od_acq.Checked = True
        Me.c_od_acq.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_acq.Location = New System.Drawing.Point(3, 50)
        Me.c_od_acq.Name = "c_od_acq"
        Me.c_od_acq.Size = New System.Drawing.Size(64, 17)
        Me.c_od_acq.TabIndex = 71
        Me.c_od_acq.Text = "CLS QP"
        Me.c_tip.SetToolTip(Me.c_od_acq, "Visualizza il diagramma di apertura fessure nel cls della trave, allo SLE (combin" & _
                "azione quasi permanente)")
        Me.c_od_acq.UseVisualStyleBackColor = True
        '
        'c_od_acf0
        '
        Me.c_od_acf0.AutoSize = True
        Me.c_od_acf0.Checked = True
        Me.c_od_acf0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_acf0.Location = New System.Drawing.Point(87, 30)
        Me.c_od_acf0.Name = "c_od_acf0"
        Me.c_od_acf0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_acf0.TabIndex = 77
        Me.c_tip.SetToolTip(Me.c_od_acf0, "Apertura fessure nel cls della trave, al lembo inferiore")
        Me.c_od_acf0.UseVisualStyleBackColor = True
        '
        'c_od_acq0
        '
        Me.c_od_acq0.AutoSize = True
        Me.c_od_acq0.Checked = True
        Me.c_od_acq0.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_acq0.Location = New System.Drawing.Point(87, 50)
        Me.c_od_acq0.Name = "c_od_acq0"
        Me.c_od_acq0.Size = New System.Drawing.Size(15, 14)
        Me.c_od_acq0.TabIndex = 72
        Me.c_tip.SetToolTip(Me.c_od_acq0, "Apertura fessure nel cls della trave, al lembo inferiore")
        Me.c_od_acq0.UseVisualStyleBackColor = True
        '
        'c_od_acf
        '
        Me.c_od_acf.AutoSize = True
        Me.c_od_acf.Checked = True
        Me.c_od_acf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_acf.Location = New System.Drawing.Point(3, 30)
        Me.c_od_acf.Name = "c_od_acf"
        Me.c_od_acf.Size = New System.Drawing.Size(78, 17)
        Me.c_od_acf.TabIndex = 76
        Me.c_od_acf.Text = "CLS-FREQ"
        Me.c_tip.SetToolTip(Me.c_od_acf, "Visualizza il diagramma di apertura fessure nel cls della trave, allo SLE (combin" & _
                "azione frequente)")
        Me.c_od_acf.UseVisualStyleBackColor = True
        '
        'c_od_acq1
        '
        Me.c_od_acq1.AutoSize = True
        Me.c_od_acq1.Checked = True
        Me.c_od_acq1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_od_acq1.Location = New System.Drawing.Point(115, 50)
        Me.c_od_acq1.Name = "c_od_acq1"
        Me.c_od_acq1.Size = New System.Drawing.Size(15, 14)
        Me.c_od_acq1.TabIndex = 73
        Me.c_tip.SetToolTip(Me.c_od_acq1, "Apertura fessure nel cls della trave, al lembo superiore")
        Me.c_od_acq1.UseVisualStyleBackColor = True
        '
        'c_od_acq2
        '
        Me.c_od_acq2.AutoSize = True
        Me.c_od_acq2.Location = New System.Drawing.Point(143, 50)
        Me.c_od_acq2.Name = "c_od_acq2"
        Me.c_od_acq2.Size = New System.Drawing.Size(15, 14)
        Me.c_od_acq2.TabIndex = 74
        Me.c_tip.SetToolTip(Me.c_od_acq2, "Apertura fessure limite di verifica, nel cls della trave")
        Me.c_od_acq2.UseVisualStyleBackColor = True
        '
        'c_menu
        '
        Me.c_menu.Dock = System.Windows.Forms.DockStyle.None
        Me.c_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_file, Me.m_stru, Me.m_macro, Me.m_fin, Me.m_info})
        Me.c_menu.Location = New System.Drawing.Point(0, 0)
        Me.c_menu.Name = "c_menu"
        Me.c_menu.Size = New System.Drawing.Size(992, 24)
        Me.c_menu.TabIndex = 0
        '
        'm_file
        '
        Me.m_file.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_file_nuovo, Me.m_file_apri, Me.m_file_salva, Me.m_file_salvacn, Me.ToolStripSeparator11, Me.m_file_crearelcal, Me.m_file_crearel, Me.ToolStripSeparator10, Me.m_file_esci})
        Me.m_file.Name = "m_file"
        Me.m_file.Size = New System.Drawing.Size(37, 20)
        Me.m_file.Text = "File"
        '
        'm_file_nuovo
        '
        Me.m_file_nuovo.Image = CType(resources.GetObject("m_file_nuovo.Image"), System.Drawing.Image)
        Me.m_file_nuovo.Name = "m_file_nuovo"
        Me.m_file_nuovo.Size = New System.Drawing.Size(205, 22)
        Me.m_file_nuovo.Text = "Nuovo"
        '
        'm_file_apri
        '
        Me.m_file_apri.Image = CType(resources.GetObject("m_file_apri.Image"), System.Drawing.Image)
        Me.m_file_apri.Name = "m_file_apri"
        Me.m_file_apri.Size = New System.Drawing.Size(205, 22)
        Me.m_file_apri.Text = "Apri"
        '
        'm_file_salva
        '
        Me.m_file_salva.Image = CType(resources.GetObject("m_file_salva.Image"), System.Drawing.Image)
        Me.m_file_salva.Name = "m_file_salva"
        Me.m_file_salva.Size = New System.Drawing.Size(205, 22)
        Me.m_file_salva.Text = "Salva"
        '
        'm_file_salvacn
        '
        Me.m_file_salvacn.Image = CType(resources.GetObject("m_file_salvacn.Image"), System.Drawing.Image)
        Me.m_file_salvacn.Name = "m_file_salvacn"
        Me.m_file_salvacn.Size = New System.Drawing.Size(205, 22)
        Me.m_file_salvacn.Text = "Salva con nome"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(202, 6)
        '
        'm_file_crearelcal
        '
        Me.m_file_crearelcal.Image = CType(resources.GetObject("m_file_crearelcal.Image"), System.Drawing.Image)
        Me.m_file_crearelcal.Name = "m_file_crearelcal"
        Me.m_file_crearelcal.Size = New System.Drawing.Size(205, 22)
        Me.m_file_crearelcal.Text = "Ricalcola e crea relazione"
        '
        'm_file_crearel
        '
        Me.m_file_crearel.Image = CType(resources.GetObject("m_file_crearel.Image"), System.Drawing.Image)
        Me.m_file_crearel.Name = "m_file_crearel"
        Me.m_file_crearel.Size = New System.Drawing.Size(205, 22)
        Me.m_file_crearel.Text = "Crea relazione"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(202, 6)
        '
        'm_file_esci
        '
        Me.m_file_esci.Image = CType(resources.GetObject("m_file_esci.Image"), System.Drawing.Image)
        Me.m_file_esci.Name = "m_file_esci"
        Me.m_file_esci.Size = New System.Drawing.Size(205, 22)
        Me.m_file_esci.Text = "Esci"
        '
        'm_stru
        '
        Me.m_stru.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru_calcola, Me.ToolStripSeparator12, Me.m_stru_cmdannult, Me.m_stru_cmdanntut, Me.ToolStripSeparator13, Me.m_stru_opz, Me.m_stru_opzrel})
        Me.m_stru.Name = "m_stru"
        Me.m_stru.Size = New System.Drawing.Size(71, 20)
        Me.m_stru.Text = "Strumenti"
        '
        'm_stru_calcola
        '
        Me.m_stru_calcola.Image = CType(resources.GetObject("m_stru_calcola.Image"), System.Drawing.Image)
        Me.m_stru_calcola.Name = "m_stru_calcola"
        Me.m_stru_calcola.Size = New System.Drawing.Size(168, 22)
        Me.m_stru_calcola.Text = "Calcola"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(165, 6)
        '
        'm_stru_cmdannult
        '
        Me.m_stru_cmdannult.Image = CType(resources.GetObject("m_stru_cmdannult.Image"), System.Drawing.Image)
        Me.m_stru_cmdannult.Name = "m_stru_cmdannult"
        Me.m_stru_cmdannult.Size = New System.Drawing.Size(168, 22)
        Me.m_stru_cmdannult.Text = "Interrompi ultimo"
        '
        'm_stru_cmdanntut
        '
        Me.m_stru_cmdanntut.Image = CType(resources.GetObject("m_stru_cmdanntut.Image"), System.Drawing.Image)
        Me.m_stru_cmdanntut.Name = "m_stru_cmdanntut"
        Me.m_stru_cmdanntut.Size = New System.Drawing.Size(168, 22)
        Me.m_stru_cmdanntut.Text = "Interrompi tutti"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(165, 6)
        '
        'm_stru_opz
        '
        Me.m_stru_opz.Image = CType(resources.GetObject("m_stru_opz.Image"), System.Drawing.Image)
        Me.m_stru_opz.Name = "m_stru_opz"
        Me.m_stru_opz.Size = New System.Drawing.Size(168, 22)
        Me.m_stru_opz.Text = "Opzioni"
        '
        'm_stru_opzrel
        '
        Me.m_stru_opzrel.Image = CType(resources.GetObject("m_stru_opzrel.Image"), System.Drawing.Image)
        Me.m_stru_opzrel.Name = "m_stru_opzrel"
        Me.m_stru_opzrel.Size = New System.Drawing.Size(168, 22)
        Me.m_stru_opzrel.Text = "Opzioni relazione"
        '
        'm_macro
        '
        Me.m_macro.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_macro_wizdp, Me.m_macro_wizdxf, Me.ToolStripSeparator15, Me.m_macro_wizstep, Me.m_macro_wizcond, Me.m_macro_wizcasi})
        Me.m_macro.Name = "m_macro"
        Me.m_macro.Size = New System.Drawing.Size(53, 20)
        Me.m_macro.Text = "Macro"
        '
        'm_macro_wizdp
        '
        Me.m_macro_wizdp.Image = CType(resources.GetObject("m_macro_wizdp.Image"), System.Drawing.Image)
        Me.m_macro_wizdp.Name = "m_macro_wizdp"
        Me.m_macro_wizdp.Size = New System.Drawing.Size(195, 22)
        Me.m_macro_wizdp.Text = "Trave doppia pendenza"
        '
        'm_macro_wizdxf
        '
        Me.m_macro_wizdxf.Image = CType(resources.GetObject("m_macro_wizdxf.Image"), System.Drawing.Image)
        Me.m_macro_wizdxf.Name = "m_macro_wizdxf"
        Me.m_macro_wizdxf.Size = New System.Drawing.Size(195, 22)
        Me.m_macro_wizdxf.Text = "Trave da tavola DXF"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(192, 6)
        '
        'm_macro_wizstep
        '
        Me.m_macro_wizstep.Image = CType(resources.GetObject("m_macro_wizstep.Image"), System.Drawing.Image)
        Me.m_macro_wizstep.Name = "m_macro_wizstep"
        Me.m_macro_wizstep.Size = New System.Drawing.Size(195, 22)
        Me.m_macro_wizstep.Text = "Step"
        '
        'm_macro_wizcond
        '
        Me.m_macro_wizcond.Image = CType(resources.GetObject("m_macro_wizcond.Image"), System.Drawing.Image)
        Me.m_macro_wizcond.Name = "m_macro_wizcond"
        Me.m_macro_wizcond.Size = New System.Drawing.Size(195, 22)
        Me.m_macro_wizcond.Text = "Condizioni di carico"
        '
        'm_macro_wizcasi
        '
        Me.m_macro_wizcasi.Image = CType(resources.GetObject("m_macro_wizcasi.Image"), System.Drawing.Image)
        Me.m_macro_wizcasi.Name = "m_macro_wizcasi"
        Me.m_macro_wizcasi.Size = New System.Drawing.Size(195, 22)
        Me.m_macro_wizcasi.Text = "Casi di carico"
        '
        'm_fin
        '
        Me.m_fin.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_fin_sez, Me.m_fin_con, Me.m_fin_cav, Me.m_fin_fer, Me.m_fin_mca, Me.m_fin_cas, Me.ToolStripSeparator14, Me.m_fin_tens, Me.m_fin_3d})
        Me.m_fin.Name = "m_fin"
        Me.m_fin.Size = New System.Drawing.Size(60, 20)
        Me.m_fin.Text = "Finestra"
        '
        'm_fin_sez
        '
        Me.m_fin_sez.Image = CType(resources.GetObject("m_fin_sez.Image"), System.Drawing.Image)
        Me.m_fin_sez.Name = "m_fin_sez"
        Me.m_fin_sez.Size = New System.Drawing.Size(179, 22)
        Me.m_fin_sez.Text = "Sezioni"
        '
        'm_fin_con
        '
        Me.m_fin_con.Image = CType(resources.GetObject("m_fin_con.Image"), System.Drawing.Image)
        Me.m_fin_con.Name = "m_fin_con"
        Me.m_fin_con.Size = New System.Drawing.Size(179, 22)
        Me.m_fin_con.Text = "Conci"
        '
        'm_fin_cav
        '
        Me.m_fin_cav.Image = CType(resources.GetObject("m_fin_cav.Image"), System.Drawing.Image)
        Me.m_fin_cav.Name = "m_fin_cav"
        Me.m_fin_cav.Size = New System.Drawing.Size(179, 22)
        Me.m_fin_cav.Text = "Cavi"
        '
        'm_fin_fer
        '
        Me.m_fin_fer.Image = CType(resources.GetObject("m_fin_fer.Image"), System.Drawing.Image)
        Me.m_fin_fer.Name = "m_fin_fer"
        Me.m_fin_fer.Size = New System.Drawing.Size(179, 22)
        Me.m_fin_fer.Text = "Ferri e Staffe"
        '
        'm_fin_mca
        '
        Me.m_fin_mca.Image = CType(resources.GetObject("m_fin_mca.Image"), System.Drawing.Image)
        Me.m_fin_mca.Name = "m_fin_mca"
        Me.m_fin_mca.Size = New System.Drawing.Size(179, 22)
        Me.m_fin_mca.Text = "Condizioni di carico"
        '
        'm_fin_cas
        '
        Me.m_fin_cas.Image = CType(resources.GetObject("m_fin_cas.Image"), System.Drawing.Image)
        Me.m_fin_cas.Name = "m_fin_cas"
        Me.m_fin_cas.Size = New System.Drawing.Size(179, 22)
        Me.m_fin_cas.Text = "Casi di carico"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(176, 6)
        '
        'm_fin_tens
        '
        Me.m_fin_tens.Image = CType(resources.GetObject("m_fin_tens.Image"), System.Drawing.Image)
        Me.m_fin_tens.Name = "m_fin_tens"
        Me.m_fin_tens.Size = New System.Drawing.Size(179, 22)
        Me.m_fin_tens.Text = "Tensioni"
        '
        'm_fin_3d
        '
        Me.m_fin_3d.Image = CType(resources.GetObject("m_fin_3d.Image"), System.Drawing.Image)
        Me.m_fin_3d.Name = "m_fin_3d"
        Me.m_fin_3d.Size = New System.Drawing.Size(179, 22)
        Me.m_fin_3d.Text = "Vista 3D"
        '
        'm_info
        '
        Me.m_info.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_info_manu, Me.ToolStripSeparator9, Me.m_info_ifas, Me.m_info_cont})
        Me.m_info.Name = "m_info"
        Me.m_info.Size = New System.Drawing.Size(24, 20)
        Me.m_info.Text = "?"
        '
        'm_info_manu
        '
        Me.m_info_manu.Image = CType(resources.GetObject("m_info_manu.Image"), System.Drawing.Image)
        Me.m_info_manu.Name = "m_info_manu"
        Me.m_info_manu.Size = New System.Drawing.Size(205, 22)
        Me.m_info_manu.Text = "Sommario"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(202, 6)
        '
        'm_info_ifas
        '
        Me.m_info_ifas.Image = CType(resources.GetObject("m_info_ifas.Image"), System.Drawing.Image)
        Me.m_info_ifas.Name = "m_info_ifas"
        Me.m_info_ifas.Size = New System.Drawing.Size(205, 22)
        Me.m_info_ifas.Text = "Invio file per &Assistenza..."
        '
        'm_info_cont
        '
        Me.m_info_cont.Image = CType(resources.GetObject("m_info_cont.Image"), System.Drawing.Image)
        Me.m_info_cont.Name = "m_info_cont"
        Me.m_info_cont.Size = New System.Drawing.Size(205, 22)
        Me.m_info_cont.Text = "Informazioni su..."
        '
        'c_tool
        '
        Me.c_tool.Dock = System.Windows.Forms.DockStyle.None
        Me.c_tool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_nuovo, Me.c_tool_apri, Me.c_tool_salva, Me.c_tool_stampa, Me.toolStripSeparator, Me.c_tool_taglia, Me.c_tool_copia, Me.c_tool_incolla, Me.ToolStripSeparator2, Me.c_tool_sez, Me.c_tool_con, Me.c_tool_cav, Me.c_tool_fer, Me.c_tool_mca, Me.c_tool_cas, Me.ToolStripSeparator8, Me.c_tool_norm, Me.c_tool_mat, Me.toolStripSeparator1, Me.c_tool_wizdp, Me.c_tool_wizdxf, Me.c_tool_wizstep, Me.c_tool_wizcond, Me.c_tool_wizcasi, Me.ToolStripSeparator6, Me.c_tool_calcola, Me.ToolStripSeparator7, Me.c_tool_tens, Me.c_tool_3d, Me.ToolStripSeparator3, Me.c_tool_info})
        Me.c_tool.Location = New System.Drawing.Point(3, 24)
        Me.c_tool.Name = "c_tool"
        Me.c_tool.Size = New System.Drawing.Size(606, 25)
        Me.c_tool.TabIndex = 1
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
        Me.c_tool_stampa.Enabled = False
        Me.c_tool_stampa.Image = CType(resources.GetObject("c_tool_stampa.Image"), System.Drawing.Image)
        Me.c_tool_stampa.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_stampa.Name = "c_tool_stampa"
        Me.c_tool_stampa.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_stampa.Text = "&Stampa"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_taglia
        '
        Me.c_tool_taglia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_taglia.Enabled = False
        Me.c_tool_taglia.Image = CType(resources.GetObject("c_tool_taglia.Image"), System.Drawing.Image)
        Me.c_tool_taglia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_taglia.Name = "c_tool_taglia"
        Me.c_tool_taglia.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_taglia.Text = "&Taglia"
        '
        'c_tool_copia
        '
        Me.c_tool_copia.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_copia.Enabled = False
        Me.c_tool_copia.Image = CType(resources.GetObject("c_tool_copia.Image"), System.Drawing.Image)
        Me.c_tool_copia.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_copia.Name = "c_tool_copia"
        Me.c_tool_copia.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_copia.Text = "&Copia"
        '
        'c_tool_incolla
        '
        Me.c_tool_incolla.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_incolla.Enabled = False
        Me.c_tool_incolla.Image = CType(resources.GetObject("c_tool_incolla.Image"), System.Drawing.Image)
        Me.c_tool_incolla.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_incolla.Name = "c_tool_incolla"
        Me.c_tool_incolla.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_incolla.Text = "&Incolla"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_sez
        '
        Me.c_tool_sez.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_sez.Image = CType(resources.GetObject("c_tool_sez.Image"), System.Drawing.Image)
        Me.c_tool_sez.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_sez.Name = "c_tool_sez"
        Me.c_tool_sez.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_sez.Text = "&Sezioni"
        '
        'c_tool_con
        '
        Me.c_tool_con.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_con.Image = CType(resources.GetObject("c_tool_con.Image"), System.Drawing.Image)
        Me.c_tool_con.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_con.Name = "c_tool_con"
        Me.c_tool_con.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_con.Text = "C&onci"
        '
        'c_tool_cav
        '
        Me.c_tool_cav.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cav.Image = CType(resources.GetObject("c_tool_cav.Image"), System.Drawing.Image)
        Me.c_tool_cav.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cav.Name = "c_tool_cav"
        Me.c_tool_cav.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cav.Text = "Cavi da &precompressione"
        '
        'c_tool_fer
        '
        Me.c_tool_fer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_fer.Image = CType(resources.GetObject("c_tool_fer.Image"), System.Drawing.Image)
        Me.c_tool_fer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_fer.Name = "c_tool_fer"
        Me.c_tool_fer.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_fer.Text = "Fe&rri e staffe"
        '
        'c_tool_mca
        '
        Me.c_tool_mca.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_mca.Image = CType(resources.GetObject("c_tool_mca.Image"), System.Drawing.Image)
        Me.c_tool_mca.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_mca.Name = "c_tool_mca"
        Me.c_tool_mca.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_mca.Text = "&Modulo di Calcolo"
        '
        'c_tool_cas
        '
        Me.c_tool_cas.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cas.Image = CType(resources.GetObject("c_tool_cas.Image"), System.Drawing.Image)
        Me.c_tool_cas.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cas.Name = "c_tool_cas"
        Me.c_tool_cas.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cas.Text = "&Casi di Carico"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_norm
        '
        Me.c_tool_norm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_norm.Enabled = False
        Me.c_tool_norm.Image = CType(resources.GetObject("c_tool_norm.Image"), System.Drawing.Image)
        Me.c_tool_norm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_norm.Name = "c_tool_norm"
        Me.c_tool_norm.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_norm.Text = "&Normativa"
        '
        'c_tool_mat
        '
        Me.c_tool_mat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_mat.Image = CType(resources.GetObject("c_tool_mat.Image"), System.Drawing.Image)
        Me.c_tool_mat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_mat.Name = "c_tool_mat"
        Me.c_tool_mat.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_mat.Text = "&Materiali"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_wizdp
        '
        Me.c_tool_wizdp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_wizdp.Image = CType(resources.GetObject("c_tool_wizdp.Image"), System.Drawing.Image)
        Me.c_tool_wizdp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_wizdp.Name = "c_tool_wizdp"
        Me.c_tool_wizdp.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_wizdp.Text = "Creazione guidata trave a &doppia pendenza"
        '
        'c_tool_wizdxf
        '
        Me.c_tool_wizdxf.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_wizdxf.Image = CType(resources.GetObject("c_tool_wizdxf.Image"), System.Drawing.Image)
        Me.c_tool_wizdxf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_wizdxf.Name = "c_tool_wizdxf"
        Me.c_tool_wizdxf.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_wizdxf.Text = "Creazione guidata trave importata da tavola &DXF"
        '
        'c_tool_wizstep
        '
        Me.c_tool_wizstep.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_wizstep.Image = CType(resources.GetObject("c_tool_wizstep.Image"), System.Drawing.Image)
        Me.c_tool_wizstep.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_wizstep.Name = "c_tool_wizstep"
        Me.c_tool_wizstep.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_wizstep.Text = "Creazione guidata step"
        '
        'c_tool_wizcond
        '
        Me.c_tool_wizcond.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_wizcond.Image = CType(resources.GetObject("c_tool_wizcond.Image"), System.Drawing.Image)
        Me.c_tool_wizcond.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_wizcond.Name = "c_tool_wizcond"
        Me.c_tool_wizcond.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_wizcond.Text = "Creazione guidata condizioni di carico"
        '
        'c_tool_wizcasi
        '
        Me.c_tool_wizcasi.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_wizcasi.Image = CType(resources.GetObject("c_tool_wizcasi.Image"), System.Drawing.Image)
        Me.c_tool_wizcasi.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_wizcasi.Name = "c_tool_wizcasi"
        Me.c_tool_wizcasi.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_wizcasi.Text = "Creazione guidata casi di carico"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_calcola
        '
        Me.c_tool_calcola.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_calcola.Image = CType(resources.GetObject("c_tool_calcola.Image"), System.Drawing.Image)
        Me.c_tool_calcola.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_calcola.Name = "c_tool_calcola"
        Me.c_tool_calcola.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_calcola.Text = "Esegui calcolo"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_tens
        '
        Me.c_tool_tens.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_tens.Image = CType(resources.GetObject("c_tool_tens.Image"), System.Drawing.Image)
        Me.c_tool_tens.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_tens.Name = "c_tool_tens"
        Me.c_tool_tens.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_tens.Text = "Diagrammi di tensione"
        '
        'c_tool_3d
        '
        Me.c_tool_3d.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_3d.Image = CType(resources.GetObject("c_tool_3d.Image"), System.Drawing.Image)
        Me.c_tool_3d.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_3d.Name = "c_tool_3d"
        Me.c_tool_3d.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_3d.Text = "Disegno &3D"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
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
        'c_tool_inp
        '
        Me.c_tool_inp.Dock = System.Windows.Forms.DockStyle.None
        Me.c_tool_inp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_inp_lab, Me.c_tool_inp_txt})
        Me.c_tool_inp.Location = New System.Drawing.Point(3, 49)
        Me.c_tool_inp.Name = "c_tool_inp"
        Me.c_tool_inp.Size = New System.Drawing.Size(250, 25)
        Me.c_tool_inp.TabIndex = 3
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
        'Principale
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(992, 790)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.c_menu
        Me.Name = "Principale"
        Me.Text = "IS TraveCAP"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.c_status.ResumeLayout(False)
        Me.c_status.PerformLayout()
        Me.c_splcon0.Panel1.ResumeLayout(False)
        Me.c_splcon0.Panel2.ResumeLayout(False)
        Me.c_splcon0.Panel2.PerformLayout()
        CType(Me.c_splcon0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splcon0.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_cmcad.ResumeLayout(False)
        Me.c_panvis.ResumeLayout(False)
        Me.c_panvis.PerformLayout()
        Me.c_pancol0.ResumeLayout(False)
        Me.c_panten0.ResumeLayout(False)
        Me.c_panten0_pan.ResumeLayout(False)
        Me.c_panten1.ResumeLayout(False)
        Me.c_panten1_pan.ResumeLayout(False)
        Me.c_panten1_pan.PerformLayout()
        Me.c_panten2.ResumeLayout(False)
        Me.c_panten2_pan.ResumeLayout(False)
        Me.c_panten2_pan.PerformLayout()
        CType(Me.c_sp_temp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_sp_rila, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_sp_flu, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_sp_riti, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_panten3.ResumeLayout(False)
        Me.c_panten3_pan.ResumeLayout(False)
        Me.c_panten3_pan.PerformLayout()
        Me.c_panten4.ResumeLayout(False)
        Me.c_panten4_pan.ResumeLayout(False)
        Me.c_panten4_pan.PerformLayout()
        Me.c_panten5.ResumeLayout(False)
        Me.c_panten5_pan.ResumeLayout(False)
        Me.c_panten5_pan.PerformLayout()
        Me.c_panten6.ResumeLayout(False)
        Me.c_panten6_pan.ResumeLayout(False)
        Me.c_panten6_pan.PerformLayout()
        Me.c_menu.ResumeLayout(False)
        Me.c_menu.PerformLayout()
        Me.c_tool.ResumeLayout(False)
        Me.c_tool.PerformLayout()
        Me.c_tool_inp.ResumeLayout(False)
        Me.c_tool_inp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
