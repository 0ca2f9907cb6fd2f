Partial Class FormFerri
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata utilizzando Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormFerri))
        Me.c_splcon0 = New System.Windows.Forms.SplitContainer
        Me.c_splcon1 = New System.Windows.Forms.SplitContainer
        Me.c_dis_sta = New System.Windows.Forms.CheckBox
        Me.c_dis_fer = New System.Windows.Forms.CheckBox
        Me.c_gritrv_att = New System.Windows.Forms.CheckBox
        Me.c_gritrv_y0 = New MideVan.CtrNumero
        Me.c_gritrv_z0 = New MideVan.CtrNumero
        Me.c_costrv_cop = New MideVan.CtrNumero
        Me.c_costrv_att = New System.Windows.Forms.CheckBox
        Me.c_gritrv_py = New MideVan.CtrNumero
        Me.c_gritrv_pz = New MideVan.CtrNumero
        Me.c_cad_trv = New MideVan.CtrMiniCad
        Me.c_cmcadtra = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcadtra_ott = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcadtra_rid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcadtra_zoomin = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcadtra_zoomout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcadtra_tra = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcadtra_gri = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcadtra_grix = New System.Windows.Forms.ToolStripTextBox
        Me.c_cmcadtra_griy = New System.Windows.Forms.ToolStripTextBox
        Me.c_cmcadtra_grix0 = New System.Windows.Forms.ToolStripTextBox
        Me.c_cmcadtra_griy0 = New System.Windows.Forms.ToolStripTextBox
        Me.c_tb_sez = New System.Windows.Forms.TrackBar
        Me.c_gc_dis = New System.Windows.Forms.CheckBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.c_x_sez = New MideVan.CtrNumero
        Me.Label6 = New System.Windows.Forms.Label
        Me.c_cad_sez = New MideVan.CtrMiniCad
        Me.c_cmcadsez = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcadsez_ott = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcadsez_rid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcadsez_zoomin = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcadsez_zoomout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcadsez_tra = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcadsez_gri = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcadsez_grix = New System.Windows.Forms.ToolStripTextBox
        Me.c_cmcadsez_griy = New System.Windows.Forms.ToolStripTextBox
        Me.c_cmcadsez_grix0 = New System.Windows.Forms.ToolStripTextBox
        Me.c_cmcadsez_griy0 = New System.Windows.Forms.ToolStripTextBox
        Me.c_grisez_py = New MideVan.CtrNumero
        Me.c_grisez_att = New System.Windows.Forms.CheckBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.c_grisez_pz = New MideVan.CtrNumero
        Me.c_splcon2 = New System.Windows.Forms.SplitContainer
        Me.c_gb_sta = New System.Windows.Forms.GroupBox
        Me.c_sta_int_nbr = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.c_sta_int_pas = New MideVan.CtrNumero
        Me.Label12 = New System.Windows.Forms.Label
        Me.c_sta_int_dia = New MideVan.CtrNumero
        Me.c_sta_int_ded = New System.Windows.Forms.CheckBox
        Me.c_sta_tag = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.c_sta_lun = New MideVan.CtrNumero
        Me.c_sta_eliult = New System.Windows.Forms.Button
        Me.c_sta_elitut = New System.Windows.Forms.Button
        Me.c_sta_nbr = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.c_sta_pas = New MideVan.CtrNumero
        Me.Label3 = New System.Windows.Forms.Label
        Me.c_sta_dia = New MideVan.CtrNumero
        Me.Label2 = New System.Windows.Forms.Label
        Me.c_sta_x1 = New MideVan.CtrNumero
        Me.Label1 = New System.Windows.Forms.Label
        Me.c_sta_x0 = New MideVan.CtrNumero
        Me.c_cb_sta = New System.Windows.Forms.ComboBox
        Me.c_sta_eli = New System.Windows.Forms.Button
        Me.c_sta_agg = New System.Windows.Forms.Button
        Me.c_gb_fer = New System.Windows.Forms.GroupBox
        Me.c_fer_eliult = New System.Windows.Forms.Button
        Me.c_fer_elitut = New System.Windows.Forms.Button
        Me.c_fer_eli = New System.Windows.Forms.Button
        Me.c_fer_agg = New System.Windows.Forms.Button
        Me.c_fer = New MideVan.CtrGriStringhe
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.c_status = New System.Windows.Forms.StatusStrip
        Me.c_status_txt = New System.Windows.Forms.ToolStripStatusLabel
        Me.c_status_cmdtitolo = New System.Windows.Forms.ToolStripStatusLabel
        Me.c_status_cmdtesto = New System.Windows.Forms.ToolStripStatusLabel
        Me.c_status_xy = New System.Windows.Forms.ToolStripStatusLabel
        Me.c_menu = New System.Windows.Forms.MenuStrip
        Me.m_stru = New System.Windows.Forms.ToolStripMenuItem
        Me.m_stru_calcola = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.m_stru_cmdannult = New System.Windows.Forms.ToolStripMenuItem
        Me.m_stru_cmdanntut = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.m_stru_esci = New System.Windows.Forms.ToolStripMenuItem
        Me.m_bar = New System.Windows.Forms.ToolStripMenuItem
        Me.m_bar_baragg = New System.Windows.Forms.ToolStripMenuItem
        Me.m_bar_barspe = New System.Windows.Forms.ToolStripMenuItem
        Me.m_bar_barlun = New System.Windows.Forms.ToolStripMenuItem
        Me.m_fer = New System.Windows.Forms.ToolStripMenuItem
        Me.m_fer_feragg = New System.Windows.Forms.ToolStripMenuItem
        Me.m_fer_ferags = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.m_fer_fercop = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.m_fer_feratt = New System.Windows.Forms.ToolStripMenuItem
        Me.m_fer_ferdis = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.m_fer_fereli = New System.Windows.Forms.ToolStripMenuItem
        Me.m_sta = New System.Windows.Forms.ToolStripMenuItem
        Me.m_sta_aggcsm = New System.Windows.Forms.ToolStripMenuItem
        Me.c_tool = New System.Windows.Forms.ToolStrip
        Me.c_tool_aggcsm = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.c_tool_baragg = New System.Windows.Forms.ToolStripButton
        Me.c_tool_barspe = New System.Windows.Forms.ToolStripButton
        Me.c_tool_barlun = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.c_tool_feragg = New System.Windows.Forms.ToolStripButton
        Me.c_tool_ferags = New System.Windows.Forms.ToolStripButton
        Me.c_tool_fercop = New System.Windows.Forms.ToolStripButton
        Me.c_tool_feratt = New System.Windows.Forms.ToolStripButton
        Me.c_tool_ferdis = New System.Windows.Forms.ToolStripButton
        Me.c_tool_fereli = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.c_tool_calcola = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.c_tool_wnd = New System.Windows.Forms.ToolStripSplitButton
        Me.c_tool_wnd_or = New System.Windows.Forms.ToolStripMenuItem
        Me.c_tool_wnd_ve = New System.Windows.Forms.ToolStripMenuItem
        Me.c_tool_esci = New System.Windows.Forms.ToolStripButton
        Me.c_tool_inp = New System.Windows.Forms.ToolStrip
        Me.c_tool_inp_lab = New System.Windows.Forms.ToolStripLabel
        Me.c_tool_inp_txt = New System.Windows.Forms.ToolStripTextBox
        Me.c_cmd_coda = New MideVan.AppCodaComandi(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.c_splcon0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splcon0.Panel1.SuspendLayout()
        Me.c_splcon0.Panel2.SuspendLayout()
        Me.c_splcon0.SuspendLayout()
        CType(Me.c_splcon1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splcon1.Panel1.SuspendLayout()
        Me.c_splcon1.Panel2.SuspendLayout()
        Me.c_splcon1.SuspendLayout()
        CType(Me.c_cad_trv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_cmcadtra.SuspendLayout()
        CType(Me.c_tb_sez, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cad_sez, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_cmcadsez.SuspendLayout()
        CType(Me.c_splcon2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splcon2.Panel1.SuspendLayout()
        Me.c_splcon2.Panel2.SuspendLayout()
        Me.c_splcon2.SuspendLayout()
        Me.c_gb_sta.SuspendLayout()
        CType(Me.c_sta_int_nbr, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_sta_nbr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_gb_fer.SuspendLayout()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.c_status.SuspendLayout()
        Me.c_menu.SuspendLayout()
        Me.c_tool.SuspendLayout()
        Me.c_tool_inp.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_splcon0
        '
        Me.c_splcon0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splcon0.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_splcon0.Location = New System.Drawing.Point(0, 0)
        Me.c_splcon0.Name = "c_splcon0"
        Me.c_splcon0.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'c_splcon0.Panel1
        '
        Me.c_splcon0.Panel1.Controls.Add(Me.c_splcon1)
        '
        'c_splcon0.Panel2
        '
        Me.c_splcon0.Panel2.Controls.Add(Me.c_splcon2)
        Me.c_splcon0.Size = New System.Drawing.Size(994, 560)
        Me.c_splcon0.SplitterDistance = 313
        Me.c_splcon0.TabIndex = 0
        '
        'c_splcon1
        '
        Me.c_splcon1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splcon1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_splcon1.Location = New System.Drawing.Point(0, 0)
        Me.c_splcon1.Name = "c_splcon1"
        '
        'c_splcon1.Panel1
        '
        Me.c_splcon1.Panel1.Controls.Add(Me.c_dis_sta)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_dis_fer)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_gritrv_att)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_gritrv_y0)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_gritrv_z0)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_costrv_cop)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_costrv_att)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_gritrv_py)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_gritrv_pz)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_cad_trv)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_tb_sez)
        '
        'c_splcon1.Panel2
        '
        Me.c_splcon1.Panel2.Controls.Add(Me.c_gc_dis)
        Me.c_splcon1.Panel2.Controls.Add(Me.Label8)
        Me.c_splcon1.Panel2.Controls.Add(Me.c_x_sez)
        Me.c_splcon1.Panel2.Controls.Add(Me.Label6)
        Me.c_splcon1.Panel2.Controls.Add(Me.c_cad_sez)
        Me.c_splcon1.Panel2.Controls.Add(Me.c_grisez_py)
        Me.c_splcon1.Panel2.Controls.Add(Me.c_grisez_att)
        Me.c_splcon1.Panel2.Controls.Add(Me.Label7)
        Me.c_splcon1.Panel2.Controls.Add(Me.c_grisez_pz)
        Me.c_splcon1.Size = New System.Drawing.Size(994, 313)
        Me.c_splcon1.SplitterDistance = 740
        Me.c_splcon1.TabIndex = 2
        '
        'c_dis_sta
        '
        Me.c_dis_sta.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_dis_sta.AutoSize = True
        Me.c_dis_sta.Checked = True
        Me.c_dis_sta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_dis_sta.Location = New System.Drawing.Point(305, 271)
        Me.c_dis_sta.Name = "c_dis_sta"
        Me.c_dis_sta.Size = New System.Drawing.Size(54, 17)
        Me.c_dis_sta.TabIndex = 21
        Me.c_dis_sta.Text = "Staffe"
        Me.c_tip.SetToolTip(Me.c_dis_sta, "Disegna le staffe")
        Me.c_dis_sta.UseVisualStyleBackColor = True
        '
        'c_dis_fer
        '
        Me.c_dis_fer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_dis_fer.AutoSize = True
        Me.c_dis_fer.Checked = True
        Me.c_dis_fer.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_dis_fer.Location = New System.Drawing.Point(305, 293)
        Me.c_dis_fer.Name = "c_dis_fer"
        Me.c_dis_fer.Size = New System.Drawing.Size(46, 17)
        Me.c_dis_fer.TabIndex = 20
        Me.c_dis_fer.Text = "Ferri"
        Me.c_tip.SetToolTip(Me.c_dis_fer, "Disegna i ferri")
        Me.c_dis_fer.UseVisualStyleBackColor = True
        '
        'c_gritrv_att
        '
        Me.c_gritrv_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gritrv_att.AutoSize = True
        Me.c_gritrv_att.Location = New System.Drawing.Point(81, 271)
        Me.c_gritrv_att.Name = "c_gritrv_att"
        Me.c_gritrv_att.Size = New System.Drawing.Size(164, 17)
        Me.c_gritrv_att.TabIndex = 12
        Me.c_gritrv_att.Text = "Griglia (origine x,y - passo x,y)"
        Me.c_tip.SetToolTip(Me.c_gritrv_att, "Disegna una griglia a passo costante e permette di utilizzarla come trappola (""s" & _
                "nap"")")
        Me.c_gritrv_att.UseVisualStyleBackColor = True
        '
        'c_gritrv_y0
        '
        Me.c_gritrv_y0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gritrv_y0.Location = New System.Drawing.Point(137, 290)
        Me.c_gritrv_y0.Name = "c_gritrv_y0"
        Me.c_gritrv_y0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_gritrv_y0.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_gritrv_y0.NumToolTip = "Origine della trappola, lungo l'asse y"
        Me.c_gritrv_y0.Size = New System.Drawing.Size(50, 20)
        Me.c_gritrv_y0.TabIndex = 19
        '
        'c_gritrv_z0
        '
        Me.c_gritrv_z0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gritrv_z0.Location = New System.Drawing.Point(81, 290)
        Me.c_gritrv_z0.Name = "c_gritrv_z0"
        Me.c_gritrv_z0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_gritrv_z0.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_gritrv_z0.NumToolTip = "Origine della trappola, lungo l'asse x"
        Me.c_gritrv_z0.Size = New System.Drawing.Size(50, 20)
        Me.c_gritrv_z0.TabIndex = 18
        '
        'c_costrv_cop
        '
        Me.c_costrv_cop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_costrv_cop.Location = New System.Drawing.Point(3, 290)
        Me.c_costrv_cop.Name = "c_costrv_cop"
        Me.c_costrv_cop.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_costrv_cop.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_costrv_cop.Size = New System.Drawing.Size(71, 20)
        Me.c_costrv_cop.TabIndex = 17
        Me.c_tip.SetToolTip(Me.c_costrv_cop, "Copriferro da bordo trave ad asse ferro")
        '
        'c_costrv_att
        '
        Me.c_costrv_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_costrv_att.AutoSize = True
        Me.c_costrv_att.Location = New System.Drawing.Point(3, 271)
        Me.c_costrv_att.Name = "c_costrv_att"
        Me.c_costrv_att.Size = New System.Drawing.Size(71, 17)
        Me.c_costrv_att.TabIndex = 16
        Me.c_costrv_att.Text = "Copriferro"
        Me.c_tip.SetToolTip(Me.c_costrv_att, "Disegna il copriferro e per mette di utilizzarlo come trappola (""snap"")")
        Me.c_costrv_att.UseVisualStyleBackColor = True
        '
        'c_gritrv_py
        '
        Me.c_gritrv_py.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gritrv_py.Location = New System.Drawing.Point(249, 290)
        Me.c_gritrv_py.Name = "c_gritrv_py"
        Me.c_gritrv_py.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_gritrv_py.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_gritrv_py.NumToolTip = "Passo della trappola, lungo l'asse y"
        Me.c_gritrv_py.Size = New System.Drawing.Size(50, 20)
        Me.c_gritrv_py.TabIndex = 15
        '
        'c_gritrv_pz
        '
        Me.c_gritrv_pz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gritrv_pz.Location = New System.Drawing.Point(193, 290)
        Me.c_gritrv_pz.Name = "c_gritrv_pz"
        Me.c_gritrv_pz.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_gritrv_pz.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_gritrv_pz.NumToolTip = "Passo della trappola, lungo l'asse x"
        Me.c_gritrv_pz.Size = New System.Drawing.Size(50, 20)
        Me.c_gritrv_pz.TabIndex = 13
        '
        'c_cad_trv
        '
        Me.c_cad_trv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cad_trv.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad_trv.CadDisegnaLimiti = True
        Me.c_cad_trv.CadMarginiColoreSfondo = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_cad_trv.CadModoMargini = MideVan.CtrMiniCad.ModoMargini.Righello
        Me.c_cad_trv.CadNodiAttivi = True
        Me.c_cad_trv.CadSoloLimitiTZ = False
        Me.c_cad_trv.CadTrappolaAttiva = True
        Me.c_cad_trv.CadTrappolaDinamica = True
        Me.c_cad_trv.ContextMenuStrip = Me.c_cmcadtra
        Me.c_cad_trv.Location = New System.Drawing.Point(3, 3)
        Me.c_cad_trv.Name = "c_cad_trv"
        Me.c_cad_trv.Size = New System.Drawing.Size(734, 256)
        Me.c_cad_trv.TabIndex = 0
        '
        'c_cmcadtra
        '
        Me.c_cmcadtra.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_cmcadtra_ott, Me.c_cmcadtra_rid, Me.ToolStripSeparator2, Me.c_cmcadtra_zoomin, Me.c_cmcadtra_zoomout, Me.ToolStripSeparator1, Me.c_cmcadtra_tra, Me.ToolStripSeparator8, Me.c_cmcadtra_gri, Me.c_cmcadtra_grix, Me.c_cmcadtra_griy, Me.c_cmcadtra_grix0, Me.c_cmcadtra_griy0})
        Me.c_cmcadtra.Name = "m_cm"
        Me.c_cmcadtra.Size = New System.Drawing.Size(170, 254)
        '
        'c_cmcadtra_ott
        '
        Me.c_cmcadtra_ott.Image = CType(resources.GetObject("c_cmcadtra_ott.Image"), System.Drawing.Image)
        Me.c_cmcadtra_ott.Name = "c_cmcadtra_ott"
        Me.c_cmcadtra_ott.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadtra_ott.Text = "Ottimizza"
        '
        'c_cmcadtra_rid
        '
        Me.c_cmcadtra_rid.Image = CType(resources.GetObject("c_cmcadtra_rid.Image"), System.Drawing.Image)
        Me.c_cmcadtra_rid.Name = "c_cmcadtra_rid"
        Me.c_cmcadtra_rid.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadtra_rid.Text = "Ridisegna"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcadtra_zoomin
        '
        Me.c_cmcadtra_zoomin.Image = CType(resources.GetObject("c_cmcadtra_zoomin.Image"), System.Drawing.Image)
        Me.c_cmcadtra_zoomin.Name = "c_cmcadtra_zoomin"
        Me.c_cmcadtra_zoomin.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadtra_zoomin.Text = "Zoom Finestra (+)"
        '
        'c_cmcadtra_zoomout
        '
        Me.c_cmcadtra_zoomout.Image = CType(resources.GetObject("c_cmcadtra_zoomout.Image"), System.Drawing.Image)
        Me.c_cmcadtra_zoomout.Name = "c_cmcadtra_zoomout"
        Me.c_cmcadtra_zoomout.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadtra_zoomout.Text = "Zoom Finestra (-)"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcadtra_tra
        '
        Me.c_cmcadtra_tra.Image = CType(resources.GetObject("c_cmcadtra_tra.Image"), System.Drawing.Image)
        Me.c_cmcadtra_tra.Name = "c_cmcadtra_tra"
        Me.c_cmcadtra_tra.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadtra_tra.Text = "Trasla"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcadtra_gri
        '
        Me.c_cmcadtra_gri.CheckOnClick = True
        Me.c_cmcadtra_gri.Image = CType(resources.GetObject("c_cmcadtra_gri.Image"), System.Drawing.Image)
        Me.c_cmcadtra_gri.Name = "c_cmcadtra_gri"
        Me.c_cmcadtra_gri.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadtra_gri.Text = "Attiva la griglia"
        '
        'c_cmcadtra_grix
        '
        Me.c_cmcadtra_grix.Name = "c_cmcadtra_grix"
        Me.c_cmcadtra_grix.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcadtra_grix.ToolTipText = "Passo della griglia, asse x"
        '
        'c_cmcadtra_griy
        '
        Me.c_cmcadtra_griy.Name = "c_cmcadtra_griy"
        Me.c_cmcadtra_griy.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcadtra_griy.ToolTipText = "Passo della griglia, asse y"
        '
        'c_cmcadtra_grix0
        '
        Me.c_cmcadtra_grix0.Name = "c_cmcadtra_grix0"
        Me.c_cmcadtra_grix0.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcadtra_grix0.ToolTipText = "Origine della griglia, asse x"
        '
        'c_cmcadtra_griy0
        '
        Me.c_cmcadtra_griy0.Name = "c_cmcadtra_griy0"
        Me.c_cmcadtra_griy0.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcadtra_griy0.ToolTipText = "Origine della griglia, asse y"
        '
        'c_tb_sez
        '
        Me.c_tb_sez.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tb_sez.LargeChange = 10
        Me.c_tb_sez.Location = New System.Drawing.Point(376, 265)
        Me.c_tb_sez.Maximum = 100
        Me.c_tb_sez.Name = "c_tb_sez"
        Me.c_tb_sez.Size = New System.Drawing.Size(361, 45)
        Me.c_tb_sez.TabIndex = 1
        Me.c_tip.SetToolTip(Me.c_tb_sez, "Coordinata x della sezione trasversale, rappresentata nell'altra area di disegno")
        '
        'c_gc_dis
        '
        Me.c_gc_dis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gc_dis.AutoSize = True
        Me.c_gc_dis.Checked = True
        Me.c_gc_dis.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_gc_dis.Location = New System.Drawing.Point(151, 267)
        Me.c_gc_dis.Name = "c_gc_dis"
        Me.c_gc_dis.Size = New System.Drawing.Size(92, 17)
        Me.c_gc_dis.TabIndex = 18
        Me.c_gc_dis.Text = "Disegna getto"
        Me.c_tip.SetToolTip(Me.c_gc_dis, "Disegna l'ingombro del getto nella vista della sezione attuale")
        Me.c_gc_dis.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 269)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 13)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Coordinata X:"
        Me.c_tip.SetToolTip(Me.Label8, "Coordinata x della sezione trasversale, rappresentata nell'area di disegno")
        '
        'c_x_sez
        '
        Me.c_x_sez.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_x_sez.Location = New System.Drawing.Point(90, 265)
        Me.c_x_sez.Name = "c_x_sez"
        Me.c_x_sez.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_x_sez.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_x_sez.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_x_sez.NumToolTip = "Coordinata x della sezione trasversale, rappresentata nell'area di disegno"
        Me.c_x_sez.Size = New System.Drawing.Size(55, 20)
        Me.c_x_sez.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(167, 294)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(17, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Y:"
        Me.c_tip.SetToolTip(Me.Label6, "Passo della trappola, lungo l'asse y")
        '
        'c_cad_sez
        '
        Me.c_cad_sez.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cad_sez.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad_sez.CadDisegnaLimiti = True
        Me.c_cad_sez.CadMarginiColoreSfondo = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_cad_sez.CadModoMargini = MideVan.CtrMiniCad.ModoMargini.Righello
        Me.c_cad_sez.CadNodiAttivi = True
        Me.c_cad_sez.CadSoloLimitiTZ = False
        Me.c_cad_sez.CadTrappolaAttiva = True
        Me.c_cad_sez.ContextMenuStrip = Me.c_cmcadsez
        Me.c_cad_sez.Location = New System.Drawing.Point(3, 3)
        Me.c_cad_sez.Name = "c_cad_sez"
        Me.c_cad_sez.Size = New System.Drawing.Size(244, 256)
        Me.c_cad_sez.TabIndex = 1
        '
        'c_cmcadsez
        '
        Me.c_cmcadsez.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_cmcadsez_ott, Me.c_cmcadsez_rid, Me.ToolStripSeparator3, Me.c_cmcadsez_zoomin, Me.c_cmcadsez_zoomout, Me.ToolStripSeparator4, Me.c_cmcadsez_tra, Me.ToolStripSeparator5, Me.c_cmcadsez_gri, Me.c_cmcadsez_grix, Me.c_cmcadsez_griy, Me.c_cmcadsez_grix0, Me.c_cmcadsez_griy0})
        Me.c_cmcadsez.Name = "m_cm"
        Me.c_cmcadsez.Size = New System.Drawing.Size(170, 254)
        '
        'c_cmcadsez_ott
        '
        Me.c_cmcadsez_ott.Image = CType(resources.GetObject("c_cmcadsez_ott.Image"), System.Drawing.Image)
        Me.c_cmcadsez_ott.Name = "c_cmcadsez_ott"
        Me.c_cmcadsez_ott.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadsez_ott.Text = "Ottimizza"
        '
        'c_cmcadsez_rid
        '
        Me.c_cmcadsez_rid.Image = CType(resources.GetObject("c_cmcadsez_rid.Image"), System.Drawing.Image)
        Me.c_cmcadsez_rid.Name = "c_cmcadsez_rid"
        Me.c_cmcadsez_rid.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadsez_rid.Text = "Ridisegna"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcadsez_zoomin
        '
        Me.c_cmcadsez_zoomin.Image = CType(resources.GetObject("c_cmcadsez_zoomin.Image"), System.Drawing.Image)
        Me.c_cmcadsez_zoomin.Name = "c_cmcadsez_zoomin"
        Me.c_cmcadsez_zoomin.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadsez_zoomin.Text = "Zoom Finestra (+)"
        '
        'c_cmcadsez_zoomout
        '
        Me.c_cmcadsez_zoomout.Image = CType(resources.GetObject("c_cmcadsez_zoomout.Image"), System.Drawing.Image)
        Me.c_cmcadsez_zoomout.Name = "c_cmcadsez_zoomout"
        Me.c_cmcadsez_zoomout.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadsez_zoomout.Text = "Zoom Finestra (-)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcadsez_tra
        '
        Me.c_cmcadsez_tra.Image = CType(resources.GetObject("c_cmcadsez_tra.Image"), System.Drawing.Image)
        Me.c_cmcadsez_tra.Name = "c_cmcadsez_tra"
        Me.c_cmcadsez_tra.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadsez_tra.Text = "Trasla"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(166, 6)
        '
        'c_cmcadsez_gri
        '
        Me.c_cmcadsez_gri.CheckOnClick = True
        Me.c_cmcadsez_gri.Image = CType(resources.GetObject("c_cmcadsez_gri.Image"), System.Drawing.Image)
        Me.c_cmcadsez_gri.Name = "c_cmcadsez_gri"
        Me.c_cmcadsez_gri.Size = New System.Drawing.Size(169, 22)
        Me.c_cmcadsez_gri.Text = "Attiva la griglia"
        '
        'c_cmcadsez_grix
        '
        Me.c_cmcadsez_grix.Name = "c_cmcadsez_grix"
        Me.c_cmcadsez_grix.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcadsez_grix.ToolTipText = "Passo della griglia, asse x"
        '
        'c_cmcadsez_griy
        '
        Me.c_cmcadsez_griy.Name = "c_cmcadsez_griy"
        Me.c_cmcadsez_griy.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcadsez_griy.ToolTipText = "Passo della griglia, asse y"
        '
        'c_cmcadsez_grix0
        '
        Me.c_cmcadsez_grix0.Name = "c_cmcadsez_grix0"
        Me.c_cmcadsez_grix0.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcadsez_grix0.ToolTipText = "Origine della griglia, asse x"
        '
        'c_cmcadsez_griy0
        '
        Me.c_cmcadsez_griy0.Name = "c_cmcadsez_griy0"
        Me.c_cmcadsez_griy0.Size = New System.Drawing.Size(100, 23)
        Me.c_cmcadsez_griy0.ToolTipText = "Origine della griglia, asse y"
        '
        'c_grisez_py
        '
        Me.c_grisez_py.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_grisez_py.Location = New System.Drawing.Point(194, 290)
        Me.c_grisez_py.Name = "c_grisez_py"
        Me.c_grisez_py.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_grisez_py.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_grisez_py.NumToolTip = "Passo della trappola, lungo l'asse y"
        Me.c_grisez_py.Size = New System.Drawing.Size(50, 20)
        Me.c_grisez_py.TabIndex = 14
        '
        'c_grisez_att
        '
        Me.c_grisez_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_grisez_att.AutoSize = True
        Me.c_grisez_att.Location = New System.Drawing.Point(5, 294)
        Me.c_grisez_att.Name = "c_grisez_att"
        Me.c_grisez_att.Size = New System.Drawing.Size(55, 17)
        Me.c_grisez_att.TabIndex = 11
        Me.c_grisez_att.Text = "Griglia"
        Me.c_tip.SetToolTip(Me.c_grisez_att, "Disegna una griglia a passo costante e permette di utilizzarla come trappola (""s" & _
                "nap"")")
        Me.c_grisez_att.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(84, 294)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Z:"
        Me.c_tip.SetToolTip(Me.Label7, "Passo della trappola, lungo l'asse z")
        '
        'c_grisez_pz
        '
        Me.c_grisez_pz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_grisez_pz.Location = New System.Drawing.Point(111, 290)
        Me.c_grisez_pz.Name = "c_grisez_pz"
        Me.c_grisez_pz.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_grisez_pz.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_grisez_pz.NumToolTip = "Passo della trappola, lungo l'asse z"
        Me.c_grisez_pz.Size = New System.Drawing.Size(50, 20)
        Me.c_grisez_pz.TabIndex = 12
        '
        'c_splcon2
        '
        Me.c_splcon2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splcon2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_splcon2.Location = New System.Drawing.Point(0, 0)
        Me.c_splcon2.Name = "c_splcon2"
        '
        'c_splcon2.Panel1
        '
        Me.c_splcon2.Panel1.Controls.Add(Me.c_gb_sta)
        '
        'c_splcon2.Panel2
        '
        Me.c_splcon2.Panel2.Controls.Add(Me.c_gb_fer)
        Me.c_splcon2.Size = New System.Drawing.Size(994, 243)
        Me.c_splcon2.SplitterDistance = 296
        Me.c_splcon2.TabIndex = 1
        '
        'c_gb_sta
        '
        Me.c_gb_sta.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gb_sta.Controls.Add(Me.c_sta_int_nbr)
        Me.c_gb_sta.Controls.Add(Me.Label10)
        Me.c_gb_sta.Controls.Add(Me.Label11)
        Me.c_gb_sta.Controls.Add(Me.c_sta_int_pas)
        Me.c_gb_sta.Controls.Add(Me.Label12)
        Me.c_gb_sta.Controls.Add(Me.c_sta_int_dia)
        Me.c_gb_sta.Controls.Add(Me.c_sta_int_ded)
        Me.c_gb_sta.Controls.Add(Me.c_sta_tag)
        Me.c_gb_sta.Controls.Add(Me.Label9)
        Me.c_gb_sta.Controls.Add(Me.c_sta_lun)
        Me.c_gb_sta.Controls.Add(Me.c_sta_eliult)
        Me.c_gb_sta.Controls.Add(Me.c_sta_elitut)
        Me.c_gb_sta.Controls.Add(Me.c_sta_nbr)
        Me.c_gb_sta.Controls.Add(Me.Label5)
        Me.c_gb_sta.Controls.Add(Me.Label4)
        Me.c_gb_sta.Controls.Add(Me.c_sta_pas)
        Me.c_gb_sta.Controls.Add(Me.Label3)
        Me.c_gb_sta.Controls.Add(Me.c_sta_dia)
        Me.c_gb_sta.Controls.Add(Me.Label2)
        Me.c_gb_sta.Controls.Add(Me.c_sta_x1)
        Me.c_gb_sta.Controls.Add(Me.Label1)
        Me.c_gb_sta.Controls.Add(Me.c_sta_x0)
        Me.c_gb_sta.Controls.Add(Me.c_cb_sta)
        Me.c_gb_sta.Controls.Add(Me.c_sta_eli)
        Me.c_gb_sta.Controls.Add(Me.c_sta_agg)
        Me.c_gb_sta.Location = New System.Drawing.Point(3, 3)
        Me.c_gb_sta.Name = "c_gb_sta"
        Me.c_gb_sta.Size = New System.Drawing.Size(290, 237)
        Me.c_gb_sta.TabIndex = 5
        Me.c_gb_sta.TabStop = False
        Me.c_gb_sta.Text = "Proprietà dei campi staffe"
        '
        'c_sta_int_nbr
        '
        Me.c_sta_int_nbr.Enabled = False
        Me.c_sta_int_nbr.Location = New System.Drawing.Point(206, 165)
        Me.c_sta_int_nbr.Name = "c_sta_int_nbr"
        Me.c_sta_int_nbr.Size = New System.Drawing.Size(80, 20)
        Me.c_sta_int_nbr.TabIndex = 27
        Me.c_tip.SetToolTip(Me.c_sta_int_nbr, "Numero di bracci delle staffe del campo selezionato")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(149, 170)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 13)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "n. bracci:"
        Me.c_tip.SetToolTip(Me.Label10, "Numero di bracci delle staffe del campo selezionato")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(149, 147)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(38, 13)
        Me.Label11.TabIndex = 25
        Me.Label11.Text = "passo:"
        Me.c_tip.SetToolTip(Me.Label11, "Passo delle staffe del campo selezionato")
        '
        'c_sta_int_pas
        '
        Me.c_sta_int_pas.Enabled = False
        Me.c_sta_int_pas.Location = New System.Drawing.Point(206, 142)
        Me.c_sta_int_pas.Name = "c_sta_int_pas"
        Me.c_sta_int_pas.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_sta_int_pas.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_sta_int_pas.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_sta_int_pas.NumToolTip = "Passo delle staffe del campo selezionato"
        Me.c_sta_int_pas.Size = New System.Drawing.Size(81, 20)
        Me.c_sta_int_pas.TabIndex = 24
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(149, 124)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(50, 13)
        Me.Label12.TabIndex = 23
        Me.Label12.Text = "diametro:"
        Me.c_tip.SetToolTip(Me.Label12, "Diametro delle staffe del campo selezionato")
        '
        'c_sta_int_dia
        '
        Me.c_sta_int_dia.Enabled = False
        Me.c_sta_int_dia.Location = New System.Drawing.Point(206, 119)
        Me.c_sta_int_dia.Name = "c_sta_int_dia"
        Me.c_sta_int_dia.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_sta_int_dia.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_sta_int_dia.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_sta_int_dia.NumToolTip = "Diametro delle staffe del campo selezionato"
        Me.c_sta_int_dia.Size = New System.Drawing.Size(81, 20)
        Me.c_sta_int_dia.TabIndex = 22
        '
        'c_sta_int_ded
        '
        Me.c_sta_int_ded.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_sta_int_ded.Location = New System.Drawing.Point(10, 124)
        Me.c_sta_int_ded.Name = "c_sta_int_ded"
        Me.c_sta_int_ded.Size = New System.Drawing.Size(119, 37)
        Me.c_sta_int_ded.TabIndex = 21
        Me.c_sta_int_ded.Text = "Staffe dedicate per  interfaccia:"
        Me.c_tip.SetToolTip(Me.c_sta_int_ded, "Le staffe di collegamento con la soletta sono dedicate (non sono quelle della tra" & _
                "ve)")
        Me.c_sta_int_ded.UseVisualStyleBackColor = True
        '
        'c_sta_tag
        '
        Me.c_sta_tag.Image = CType(resources.GetObject("c_sta_tag.Image"), System.Drawing.Image)
        Me.c_sta_tag.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_sta_tag.Location = New System.Drawing.Point(101, 190)
        Me.c_sta_tag.Name = "c_sta_tag"
        Me.c_sta_tag.Size = New System.Drawing.Size(90, 23)
        Me.c_sta_tag.TabIndex = 20
        Me.c_sta_tag.Text = "    Taglia"
        Me.c_tip.SetToolTip(Me.c_sta_tag, "Divide il campo staffe selezionato in due campi, alla coordinata x della sezione " & _
                "attualmente visualizzata")
        Me.c_sta_tag.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 96)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 19
        Me.Label9.Text = "lunghezza:"
        Me.c_tip.SetToolTip(Me.Label9, "Lunghezza del campo staffe selezionato")
        '
        'c_sta_lun
        '
        Me.c_sta_lun.Location = New System.Drawing.Point(65, 91)
        Me.c_sta_lun.Name = "c_sta_lun"
        Me.c_sta_lun.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_sta_lun.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_sta_lun.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_sta_lun.NumToolTip = "Lunghezza del campo staffe selezionato"
        Me.c_sta_lun.Size = New System.Drawing.Size(81, 20)
        Me.c_sta_lun.TabIndex = 18
        '
        'c_sta_eliult
        '
        Me.c_sta_eliult.Image = CType(resources.GetObject("c_sta_eliult.Image"), System.Drawing.Image)
        Me.c_sta_eliult.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_sta_eliult.Location = New System.Drawing.Point(100, 214)
        Me.c_sta_eliult.Name = "c_sta_eliult"
        Me.c_sta_eliult.Size = New System.Drawing.Size(90, 23)
        Me.c_sta_eliult.TabIndex = 17
        Me.c_sta_eliult.Text = "    Ultimo"
        Me.c_tip.SetToolTip(Me.c_sta_eliult, "Elimina l'ultimo campo staffe")
        Me.c_sta_eliult.UseVisualStyleBackColor = True
        '
        'c_sta_elitut
        '
        Me.c_sta_elitut.Image = CType(resources.GetObject("c_sta_elitut.Image"), System.Drawing.Image)
        Me.c_sta_elitut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_sta_elitut.Location = New System.Drawing.Point(8, 214)
        Me.c_sta_elitut.Name = "c_sta_elitut"
        Me.c_sta_elitut.Size = New System.Drawing.Size(90, 23)
        Me.c_sta_elitut.TabIndex = 16
        Me.c_sta_elitut.Text = "   Tutti"
        Me.c_tip.SetToolTip(Me.c_sta_elitut, "Elimina tutti i campi staffe")
        Me.c_sta_elitut.UseVisualStyleBackColor = True
        '
        'c_sta_nbr
        '
        Me.c_sta_nbr.Location = New System.Drawing.Point(206, 89)
        Me.c_sta_nbr.Name = "c_sta_nbr"
        Me.c_sta_nbr.Size = New System.Drawing.Size(80, 20)
        Me.c_sta_nbr.TabIndex = 15
        Me.c_tip.SetToolTip(Me.c_sta_nbr, "Numero di bracci delle staffe del campo selezionato")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(149, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 13)
        Me.Label5.TabIndex = 14
        Me.Label5.Text = "n. bracci:"
        Me.c_tip.SetToolTip(Me.Label5, "Numero di bracci delle staffe del campo selezionato")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(149, 71)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "passo:"
        Me.c_tip.SetToolTip(Me.Label4, "Passo delle staffe del campo selezionato")
        '
        'c_sta_pas
        '
        Me.c_sta_pas.Location = New System.Drawing.Point(205, 66)
        Me.c_sta_pas.Name = "c_sta_pas"
        Me.c_sta_pas.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_sta_pas.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_sta_pas.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_sta_pas.NumToolTip = "Passo delle staffe del campo selezionato"
        Me.c_sta_pas.Size = New System.Drawing.Size(81, 20)
        Me.c_sta_pas.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(149, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "diametro:"
        Me.c_tip.SetToolTip(Me.Label3, "Diametro delle staffe del campo selezionato")
        '
        'c_sta_dia
        '
        Me.c_sta_dia.Location = New System.Drawing.Point(205, 43)
        Me.c_sta_dia.Name = "c_sta_dia"
        Me.c_sta_dia.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_sta_dia.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_sta_dia.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_sta_dia.NumToolTip = "Diametro delle staffe del campo selezionato"
        Me.c_sta_dia.Size = New System.Drawing.Size(81, 20)
        Me.c_sta_dia.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "x finale:"
        Me.c_tip.SetToolTip(Me.Label2, "Coordinata x finale del campo staffe selezionato")
        '
        'c_sta_x1
        '
        Me.c_sta_x1.Location = New System.Drawing.Point(65, 68)
        Me.c_sta_x1.Name = "c_sta_x1"
        Me.c_sta_x1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_sta_x1.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_sta_x1.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_sta_x1.NumToolTip = "Coordinata x finale del campo staffe selezionato"
        Me.c_sta_x1.Size = New System.Drawing.Size(80, 20)
        Me.c_sta_x1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "x iniziale:"
        Me.c_tip.SetToolTip(Me.Label1, "Coordinata x iniziale del campo staffe selezionato")
        '
        'c_sta_x0
        '
        Me.c_sta_x0.Location = New System.Drawing.Point(65, 45)
        Me.c_sta_x0.Name = "c_sta_x0"
        Me.c_sta_x0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_sta_x0.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_sta_x0.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_sta_x0.NumToolTip = "Coordinata x iniziale del campo staffe selezionato"
        Me.c_sta_x0.Size = New System.Drawing.Size(79, 20)
        Me.c_sta_x0.TabIndex = 5
        '
        'c_cb_sta
        '
        Me.c_cb_sta.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_sta.FormattingEnabled = True
        Me.c_cb_sta.Location = New System.Drawing.Point(6, 19)
        Me.c_cb_sta.Name = "c_cb_sta"
        Me.c_cb_sta.Size = New System.Drawing.Size(281, 21)
        Me.c_cb_sta.TabIndex = 2
        Me.c_tip.SetToolTip(Me.c_cb_sta, "Campo staffe attualmente selezionato")
        '
        'c_sta_eli
        '
        Me.c_sta_eli.Image = CType(resources.GetObject("c_sta_eli.Image"), System.Drawing.Image)
        Me.c_sta_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_sta_eli.Location = New System.Drawing.Point(196, 191)
        Me.c_sta_eli.Name = "c_sta_eli"
        Me.c_sta_eli.Size = New System.Drawing.Size(90, 23)
        Me.c_sta_eli.TabIndex = 4
        Me.c_sta_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_sta_eli, "Elimina il campo staffe selezionato")
        Me.c_sta_eli.UseVisualStyleBackColor = True
        '
        'c_sta_agg
        '
        Me.c_sta_agg.Image = CType(resources.GetObject("c_sta_agg.Image"), System.Drawing.Image)
        Me.c_sta_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_sta_agg.Location = New System.Drawing.Point(7, 190)
        Me.c_sta_agg.Name = "c_sta_agg"
        Me.c_sta_agg.Size = New System.Drawing.Size(90, 23)
        Me.c_sta_agg.TabIndex = 3
        Me.c_sta_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_sta_agg, "Aggiunge un nuovo campo staffe, dopo l'ultimo")
        Me.c_sta_agg.UseVisualStyleBackColor = True
        '
        'c_gb_fer
        '
        Me.c_gb_fer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gb_fer.Controls.Add(Me.c_fer_eliult)
        Me.c_gb_fer.Controls.Add(Me.c_fer_elitut)
        Me.c_gb_fer.Controls.Add(Me.c_fer_eli)
        Me.c_gb_fer.Controls.Add(Me.c_fer_agg)
        Me.c_gb_fer.Controls.Add(Me.c_fer)
        Me.c_gb_fer.Location = New System.Drawing.Point(3, 3)
        Me.c_gb_fer.Name = "c_gb_fer"
        Me.c_gb_fer.Size = New System.Drawing.Size(688, 237)
        Me.c_gb_fer.TabIndex = 0
        Me.c_gb_fer.TabStop = False
        Me.c_gb_fer.Text = "Proprietà dei ferri"
        '
        'c_fer_eliult
        '
        Me.c_fer_eliult.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fer_eliult.Image = CType(resources.GetObject("c_fer_eliult.Image"), System.Drawing.Image)
        Me.c_fer_eliult.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fer_eliult.Location = New System.Drawing.Point(592, 106)
        Me.c_fer_eliult.Name = "c_fer_eliult"
        Me.c_fer_eliult.Size = New System.Drawing.Size(90, 23)
        Me.c_fer_eliult.TabIndex = 10
        Me.c_fer_eliult.Text = "    Ultimo"
        Me.c_tip.SetToolTip(Me.c_fer_eliult, "Elimina l'ultimo ferro")
        Me.c_fer_eliult.UseVisualStyleBackColor = True
        '
        'c_fer_elitut
        '
        Me.c_fer_elitut.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fer_elitut.Image = CType(resources.GetObject("c_fer_elitut.Image"), System.Drawing.Image)
        Me.c_fer_elitut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fer_elitut.Location = New System.Drawing.Point(592, 77)
        Me.c_fer_elitut.Name = "c_fer_elitut"
        Me.c_fer_elitut.Size = New System.Drawing.Size(90, 23)
        Me.c_fer_elitut.TabIndex = 9
        Me.c_fer_elitut.Text = "    Tutti"
        Me.c_tip.SetToolTip(Me.c_fer_elitut, "Elimina tutti i ferri")
        Me.c_fer_elitut.UseVisualStyleBackColor = True
        '
        'c_fer_eli
        '
        Me.c_fer_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fer_eli.Image = CType(resources.GetObject("c_fer_eli.Image"), System.Drawing.Image)
        Me.c_fer_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fer_eli.Location = New System.Drawing.Point(592, 48)
        Me.c_fer_eli.Name = "c_fer_eli"
        Me.c_fer_eli.Size = New System.Drawing.Size(90, 23)
        Me.c_fer_eli.TabIndex = 8
        Me.c_fer_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_fer_eli, "Elimina la barra attualmente selezionata")
        Me.c_fer_eli.UseVisualStyleBackColor = True
        '
        'c_fer_agg
        '
        Me.c_fer_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fer_agg.Image = CType(resources.GetObject("c_fer_agg.Image"), System.Drawing.Image)
        Me.c_fer_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fer_agg.Location = New System.Drawing.Point(592, 19)
        Me.c_fer_agg.Name = "c_fer_agg"
        Me.c_fer_agg.Size = New System.Drawing.Size(90, 23)
        Me.c_fer_agg.TabIndex = 7
        Me.c_fer_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_fer_agg, "Aggiunge una nuova barra")
        Me.c_fer_agg.UseVisualStyleBackColor = True
        '
        'c_fer
        '
        Me.c_fer.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fer.AutoScroll = True
        Me.c_fer.AutoScrollMinSize = New System.Drawing.Size(571, 21)
        Me.c_fer.BackColor = System.Drawing.SystemColors.Window
        Me.c_fer.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_fer.GriBloccaIntestazione = True
        Me.c_fer.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_fer.GriSelezioneMultipla = True
        Me.c_fer.GriTitoloColLar = 30
        Me.c_fer.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Z0", "Coordinata Z iniziale del ferro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, -2147483648D, 2147483647D, 1D)))
        Me.c_fer.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Y0", "Coordinata Y iniziale del ferro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, -2147483648D, 2147483647D, 1D)))
        Me.c_fer.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("X0", "Coordinata X iniziale del ferro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, -2147483648D, 2147483647D, 1D)))
        Me.c_fer.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Z1", "Coordinata Z finale del ferro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, -2147483648D, 2147483647D, 1D)))
        Me.c_fer.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Y1", "Coordinata Y finale del ferro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, -2147483648D, 2147483647D, 1D)))
        Me.c_fer.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("X1", "Coordinata X finale del ferro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, -2147483648D, 2147483647D, 1D)))
        Me.c_fer.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("D", "Diametro del ferro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 80, 80, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, -2147483648D, 2147483647D, 1D)))
        Me.c_fer.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Attivo", "Indica se il ferro è attivo ai fini del calcolo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 80, 80, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, -2147483648D, 2147483647D, 1D)))
        Me.c_fer.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Posizione", "Indica la posizione del ferro ai fini del calcolo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 80, 80, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, -2147483648D, 2147483647D, 1D)))
        Me.c_fer.Location = New System.Drawing.Point(6, 19)
        Me.c_fer.Name = "c_fer"
        Me.c_fer.Size = New System.Drawing.Size(580, 212)
        Me.c_fer.TabIndex = 6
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
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.c_splcon0)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(994, 560)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(994, 656)
        Me.ToolStripContainer1.TabIndex = 1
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
        Me.c_status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_status_txt, Me.c_status_cmdtitolo, Me.c_status_cmdtesto, Me.c_status_xy})
        Me.c_status.Location = New System.Drawing.Point(0, 0)
        Me.c_status.Name = "c_status"
        Me.c_status.Size = New System.Drawing.Size(994, 22)
        Me.c_status.TabIndex = 2
        '
        'c_status_txt
        '
        Me.c_status_txt.Name = "c_status_txt"
        Me.c_status_txt.Size = New System.Drawing.Size(0, 17)
        '
        'c_status_cmdtitolo
        '
        Me.c_status_cmdtitolo.Name = "c_status_cmdtitolo"
        Me.c_status_cmdtitolo.Size = New System.Drawing.Size(0, 17)
        '
        'c_status_cmdtesto
        '
        Me.c_status_cmdtesto.Name = "c_status_cmdtesto"
        Me.c_status_cmdtesto.Size = New System.Drawing.Size(0, 17)
        '
        'c_status_xy
        '
        Me.c_status_xy.Name = "c_status_xy"
        Me.c_status_xy.Size = New System.Drawing.Size(0, 17)
        '
        'c_menu
        '
        Me.c_menu.Dock = System.Windows.Forms.DockStyle.None
        Me.c_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru, Me.m_bar, Me.m_fer, Me.m_sta})
        Me.c_menu.Location = New System.Drawing.Point(0, 0)
        Me.c_menu.Name = "c_menu"
        Me.c_menu.Size = New System.Drawing.Size(994, 24)
        Me.c_menu.TabIndex = 4
        Me.c_menu.Text = "MenuStrip1"
        '
        'm_stru
        '
        Me.m_stru.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru_calcola, Me.ToolStripSeparator11, Me.m_stru_cmdannult, Me.m_stru_cmdanntut, Me.ToolStripSeparator12, Me.m_stru_esci})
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
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(165, 6)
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
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(165, 6)
        '
        'm_stru_esci
        '
        Me.m_stru_esci.Image = CType(resources.GetObject("m_stru_esci.Image"), System.Drawing.Image)
        Me.m_stru_esci.Name = "m_stru_esci"
        Me.m_stru_esci.Size = New System.Drawing.Size(168, 22)
        Me.m_stru_esci.Text = "Esci"
        '
        'm_bar
        '
        Me.m_bar.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_bar_baragg, Me.m_bar_barspe, Me.m_bar_barlun})
        Me.m_bar.Name = "m_bar"
        Me.m_bar.Size = New System.Drawing.Size(154, 20)
        Me.m_bar.Text = "Barre (vista longitudinale)"
        '
        'm_bar_baragg
        '
        Me.m_bar_baragg.Image = CType(resources.GetObject("m_bar_baragg.Image"), System.Drawing.Image)
        Me.m_bar_baragg.Name = "m_bar_baragg"
        Me.m_bar_baragg.Size = New System.Drawing.Size(174, 22)
        Me.m_bar_baragg.Text = "Aggiungi per punti"
        '
        'm_bar_barspe
        '
        Me.m_bar_barspe.Image = CType(resources.GetObject("m_bar_barspe.Image"), System.Drawing.Image)
        Me.m_bar_barspe.Name = "m_bar_barspe"
        Me.m_bar_barspe.Size = New System.Drawing.Size(174, 22)
        Me.m_bar_barspe.Text = "Specchia"
        '
        'm_bar_barlun
        '
        Me.m_bar_barlun.Image = CType(resources.GetObject("m_bar_barlun.Image"), System.Drawing.Image)
        Me.m_bar_barlun.Name = "m_bar_barlun"
        Me.m_bar_barlun.Size = New System.Drawing.Size(174, 22)
        Me.m_bar_barlun.Text = "Assegna lunghezza"
        '
        'm_fer
        '
        Me.m_fer.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_fer_feragg, Me.m_fer_ferags, Me.ToolStripSeparator13, Me.m_fer_fercop, Me.ToolStripSeparator14, Me.m_fer_feratt, Me.m_fer_ferdis, Me.ToolStripSeparator15, Me.m_fer_fereli})
        Me.m_fer.Name = "m_fer"
        Me.m_fer.Size = New System.Drawing.Size(132, 20)
        Me.m_fer.Text = "Ferri (vista in sezione)"
        '
        'm_fer_feragg
        '
        Me.m_fer_feragg.Image = CType(resources.GetObject("m_fer_feragg.Image"), System.Drawing.Image)
        Me.m_fer_feragg.Name = "m_fer_feragg"
        Me.m_fer_feragg.Size = New System.Drawing.Size(179, 22)
        Me.m_fer_feragg.Text = "Aggiungi per punti"
        '
        'm_fer_ferags
        '
        Me.m_fer_ferags.Image = CType(resources.GetObject("m_fer_ferags.Image"), System.Drawing.Image)
        Me.m_fer_ferags.Name = "m_fer_ferags"
        Me.m_fer_ferags.Size = New System.Drawing.Size(179, 22)
        Me.m_fer_ferags.Text = "Aggiungi per strisce"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(176, 6)
        '
        'm_fer_fercop
        '
        Me.m_fer_fercop.Image = CType(resources.GetObject("m_fer_fercop.Image"), System.Drawing.Image)
        Me.m_fer_fercop.Name = "m_fer_fercop"
        Me.m_fer_fercop.Size = New System.Drawing.Size(179, 22)
        Me.m_fer_fercop.Text = "Copia"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(176, 6)
        '
        'm_fer_feratt
        '
        Me.m_fer_feratt.Image = CType(resources.GetObject("m_fer_feratt.Image"), System.Drawing.Image)
        Me.m_fer_feratt.Name = "m_fer_feratt"
        Me.m_fer_feratt.Size = New System.Drawing.Size(179, 22)
        Me.m_fer_feratt.Text = "Attiva"
        '
        'm_fer_ferdis
        '
        Me.m_fer_ferdis.Image = CType(resources.GetObject("m_fer_ferdis.Image"), System.Drawing.Image)
        Me.m_fer_ferdis.Name = "m_fer_ferdis"
        Me.m_fer_ferdis.Size = New System.Drawing.Size(179, 22)
        Me.m_fer_ferdis.Text = "Disattiva"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(176, 6)
        '
        'm_fer_fereli
        '
        Me.m_fer_fereli.Image = CType(resources.GetObject("m_fer_fereli.Image"), System.Drawing.Image)
        Me.m_fer_fereli.Name = "m_fer_fereli"
        Me.m_fer_fereli.Size = New System.Drawing.Size(179, 22)
        Me.m_fer_fereli.Text = "Elimina"
        '
        'm_sta
        '
        Me.m_sta.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_sta_aggcsm})
        Me.m_sta.Name = "m_sta"
        Me.m_sta.Size = New System.Drawing.Size(49, 20)
        Me.m_sta.Text = "Staffe"
        '
        'm_sta_aggcsm
        '
        Me.m_sta_aggcsm.Image = CType(resources.GetObject("m_sta_aggcsm.Image"), System.Drawing.Image)
        Me.m_sta_aggcsm.Name = "m_sta_aggcsm"
        Me.m_sta_aggcsm.Size = New System.Drawing.Size(203, 22)
        Me.m_sta_aggcsm.Text = "Aggiungi campi multipli"
        '
        'c_tool
        '
        Me.c_tool.Dock = System.Windows.Forms.DockStyle.None
        Me.c_tool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_aggcsm, Me.ToolStripSeparator7, Me.c_tool_baragg, Me.c_tool_barspe, Me.c_tool_barlun, Me.ToolStripSeparator9, Me.c_tool_feragg, Me.c_tool_ferags, Me.c_tool_fercop, Me.c_tool_feratt, Me.c_tool_ferdis, Me.c_tool_fereli, Me.ToolStripSeparator6, Me.c_tool_calcola, Me.ToolStripSeparator10, Me.c_tool_wnd, Me.c_tool_esci})
        Me.c_tool.Location = New System.Drawing.Point(3, 24)
        Me.c_tool.Name = "c_tool"
        Me.c_tool.Size = New System.Drawing.Size(344, 25)
        Me.c_tool.TabIndex = 3
        '
        'c_tool_aggcsm
        '
        Me.c_tool_aggcsm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_aggcsm.Image = CType(resources.GetObject("c_tool_aggcsm.Image"), System.Drawing.Image)
        Me.c_tool_aggcsm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_aggcsm.Name = "c_tool_aggcsm"
        Me.c_tool_aggcsm.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_aggcsm.Text = "Aggiungi campi staffe multipli"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_baragg
        '
        Me.c_tool_baragg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_baragg.Image = CType(resources.GetObject("c_tool_baragg.Image"), System.Drawing.Image)
        Me.c_tool_baragg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_baragg.Name = "c_tool_baragg"
        Me.c_tool_baragg.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_baragg.Text = "Aggiungi barre per punti"
        '
        'c_tool_barspe
        '
        Me.c_tool_barspe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_barspe.Image = CType(resources.GetObject("c_tool_barspe.Image"), System.Drawing.Image)
        Me.c_tool_barspe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_barspe.Name = "c_tool_barspe"
        Me.c_tool_barspe.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_barspe.Text = "Specchia barre"
        '
        'c_tool_barlun
        '
        Me.c_tool_barlun.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_barlun.Image = CType(resources.GetObject("c_tool_barlun.Image"), System.Drawing.Image)
        Me.c_tool_barlun.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_barlun.Name = "c_tool_barlun"
        Me.c_tool_barlun.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_barlun.Text = "Assegna lunghezza a ferri"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_feragg
        '
        Me.c_tool_feragg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_feragg.Image = CType(resources.GetObject("c_tool_feragg.Image"), System.Drawing.Image)
        Me.c_tool_feragg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_feragg.Name = "c_tool_feragg"
        Me.c_tool_feragg.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_feragg.Text = "Aggiungi ferri per punti"
        '
        'c_tool_ferags
        '
        Me.c_tool_ferags.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_ferags.Image = CType(resources.GetObject("c_tool_ferags.Image"), System.Drawing.Image)
        Me.c_tool_ferags.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_ferags.Name = "c_tool_ferags"
        Me.c_tool_ferags.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_ferags.Text = "Aggiungi striscia ferri"
        '
        'c_tool_fercop
        '
        Me.c_tool_fercop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_fercop.Image = CType(resources.GetObject("c_tool_fercop.Image"), System.Drawing.Image)
        Me.c_tool_fercop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_fercop.Name = "c_tool_fercop"
        Me.c_tool_fercop.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_fercop.Text = "Copia ferri"
        '
        'c_tool_feratt
        '
        Me.c_tool_feratt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_feratt.Image = CType(resources.GetObject("c_tool_feratt.Image"), System.Drawing.Image)
        Me.c_tool_feratt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_feratt.Name = "c_tool_feratt"
        Me.c_tool_feratt.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_feratt.Text = "Attiva ferri"
        '
        'c_tool_ferdis
        '
        Me.c_tool_ferdis.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_ferdis.Image = CType(resources.GetObject("c_tool_ferdis.Image"), System.Drawing.Image)
        Me.c_tool_ferdis.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_ferdis.Name = "c_tool_ferdis"
        Me.c_tool_ferdis.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_ferdis.Text = "Disattiva ferri"
        '
        'c_tool_fereli
        '
        Me.c_tool_fereli.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_fereli.Image = CType(resources.GetObject("c_tool_fereli.Image"), System.Drawing.Image)
        Me.c_tool_fereli.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_fereli.Name = "c_tool_fereli"
        Me.c_tool_fereli.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_fereli.Text = "Elimina ferri"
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
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_wnd
        '
        Me.c_tool_wnd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_wnd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_wnd_or, Me.c_tool_wnd_ve})
        Me.c_tool_wnd.Image = CType(resources.GetObject("c_tool_wnd.Image"), System.Drawing.Image)
        Me.c_tool_wnd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_wnd.Name = "c_tool_wnd"
        Me.c_tool_wnd.Size = New System.Drawing.Size(32, 22)
        Me.c_tool_wnd.Text = "Disponi"
        '
        'c_tool_wnd_or
        '
        Me.c_tool_wnd_or.Image = CType(resources.GetObject("c_tool_wnd_or.Image"), System.Drawing.Image)
        Me.c_tool_wnd_or.Name = "c_tool_wnd_or"
        Me.c_tool_wnd_or.Size = New System.Drawing.Size(171, 22)
        Me.c_tool_wnd_or.Text = "Disponi orizzontali"
        '
        'c_tool_wnd_ve
        '
        Me.c_tool_wnd_ve.Image = CType(resources.GetObject("c_tool_wnd_ve.Image"), System.Drawing.Image)
        Me.c_tool_wnd_ve.Name = "c_tool_wnd_ve"
        Me.c_tool_wnd_ve.Size = New System.Drawing.Size(171, 22)
        Me.c_tool_wnd_ve.Text = "Disponi verticali"
        '
        'c_tool_esci
        '
        Me.c_tool_esci.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_esci.Image = CType(resources.GetObject("c_tool_esci.Image"), System.Drawing.Image)
        Me.c_tool_esci.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_esci.Name = "c_tool_esci"
        Me.c_tool_esci.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_esci.Text = "Esci"
        '
        'c_tool_inp
        '
        Me.c_tool_inp.Dock = System.Windows.Forms.DockStyle.None
        Me.c_tool_inp.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_inp_lab, Me.c_tool_inp_txt})
        Me.c_tool_inp.Location = New System.Drawing.Point(3, 49)
        Me.c_tool_inp.Name = "c_tool_inp"
        Me.c_tool_inp.Size = New System.Drawing.Size(250, 25)
        Me.c_tool_inp.TabIndex = 2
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
        'c_cmd_coda
        '
        Me.c_cmd_coda.NumeroMax = 2
        '
        'FormFerri
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(994, 656)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.KeyPreview = True
        Me.Name = "FormFerri"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Ferri e Staffe"
        Me.c_splcon0.Panel1.ResumeLayout(False)
        Me.c_splcon0.Panel2.ResumeLayout(False)
        CType(Me.c_splcon0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splcon0.ResumeLayout(False)
        Me.c_splcon1.Panel1.ResumeLayout(False)
        Me.c_splcon1.Panel1.PerformLayout()
        Me.c_splcon1.Panel2.ResumeLayout(False)
        Me.c_splcon1.Panel2.PerformLayout()
        CType(Me.c_splcon1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splcon1.ResumeLayout(False)
        CType(Me.c_cad_trv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_cmcadtra.ResumeLayout(False)
        Me.c_cmcadtra.PerformLayout()
        CType(Me.c_tb_sez, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cad_sez, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_cmcadsez.ResumeLayout(False)
        Me.c_cmcadsez.PerformLayout()
        Me.c_splcon2.Panel1.ResumeLayout(False)
        Me.c_splcon2.Panel2.ResumeLayout(False)
        CType(Me.c_splcon2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splcon2.ResumeLayout(False)
        Me.c_gb_sta.ResumeLayout(False)
        Me.c_gb_sta.PerformLayout()
        CType(Me.c_sta_int_nbr, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_sta_nbr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_gb_fer.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.c_status.ResumeLayout(False)
        Me.c_status.PerformLayout()
        Me.c_menu.ResumeLayout(False)
        Me.c_menu.PerformLayout()
        Me.c_tool.ResumeLayout(False)
        Me.c_tool.PerformLayout()
        Me.c_tool_inp.ResumeLayout(False)
        Me.c_tool_inp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
