Partial Class FormCavi
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCavi))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.c_status = New System.Windows.Forms.StatusStrip()
        Me.c_status_txt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_status_cmdtitolo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_status_cmdtesto = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_status_xy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_splcon0 = New System.Windows.Forms.SplitContainer()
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
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.c_barCavi = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_x_sez = New MideVan.CtrNumero()
        Me.c_tb_sez = New System.Windows.Forms.TrackBar()
        Me.c_pancol0 = New MideVan.CtrPanColonna()
        Me.c_panten0 = New MideVan.CtrPanTendina()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_gri_oy = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_gri_oz = New MideVan.CtrNumero()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_gri_py = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_gri_pz = New MideVan.CtrNumero()
        Me.c_gri_att = New System.Windows.Forms.CheckBox()
        Me.c_panten1 = New MideVan.CtrPanTendina()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.c_cav_eliult = New System.Windows.Forms.Button()
        Me.c_cav_elitut = New System.Windows.Forms.Button()
        Me.c_cav_eli = New System.Windows.Forms.Button()
        Me.c_cav_agg = New System.Windows.Forms.Button()
        Me.c_cav = New MideVan.CtrGriStringhe()
        Me.c_panten2 = New MideVan.CtrPanTendina()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.c_tca_agg_ctl = New System.Windows.Forms.CheckBox()
        Me.c_tca_eliult = New System.Windows.Forms.Button()
        Me.c_tca_elitut = New System.Windows.Forms.Button()
        Me.c_tca_eli = New System.Windows.Forms.Button()
        Me.c_tca_agg = New System.Windows.Forms.Button()
        Me.c_tca = New MideVan.CtrGriStringhe()
        Me.c_panten3 = New MideVan.CtrPanTendina()
        Me.c_panten0_pan = New System.Windows.Forms.Panel()
        Me.c_gua_eliult = New System.Windows.Forms.Button()
        Me.c_gua_elitut = New System.Windows.Forms.Button()
        Me.c_gua_eli = New System.Windows.Forms.Button()
        Me.c_gua_agg = New System.Windows.Forms.Button()
        Me.c_gua = New MideVan.CtrGriStringhe()
        Me.c_menu = New System.Windows.Forms.MenuStrip()
        Me.m_stru = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_calcola = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_stru_cmdannult = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_cmdanntut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_stru_esci = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi_cavagp = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi_cavags = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi_cavagr = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi_cavdxf = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_cavi_cavtra = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi_cavori = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi_cavcop = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi_cavspe = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_cavi_cavatt = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi_cavdis = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_cavi_cavatc = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_cavi_cavatg = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_cavi_caveli = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_tool = New System.Windows.Forms.ToolStrip()
        Me.c_tool_cavagp = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cavags = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cavagr = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cavdxf = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cavtra = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cavori = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cavcop = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cavspe = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_cavatt = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cavdis = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_cavatc = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_cavatg = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_caveli = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_calcola = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_esci = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_inp = New System.Windows.Forms.ToolStrip()
        Me.c_tool_inp_lab = New System.Windows.Forms.ToolStripLabel()
        Me.c_tool_inp_txt = New System.Windows.Forms.ToolStripTextBox()
        Me.c_cmd_coda = New MideVan.AppCodaComandi(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_aprifile = New System.Windows.Forms.OpenFileDialog()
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
        Me.Panel4.SuspendLayout()
        CType(Me.c_tb_sez, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_pancol0.SuspendLayout()
        Me.c_panten0.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.c_panten1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.c_panten2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.c_panten3.SuspendLayout()
        Me.c_panten0_pan.SuspendLayout()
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
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(957, 720)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(957, 816)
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
        Me.c_status.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_status_txt, Me.c_status_cmdtitolo, Me.c_status_cmdtesto, Me.c_status_xy})
        Me.c_status.Location = New System.Drawing.Point(0, 0)
        Me.c_status.Name = "c_status"
        Me.c_status.Size = New System.Drawing.Size(957, 22)
        Me.c_status.TabIndex = 3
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
        Me.c_splcon0.Panel1.Controls.Add(Me.Panel4)
        '
        'c_splcon0.Panel2
        '
        Me.c_splcon0.Panel2.AutoScroll = True
        Me.c_splcon0.Panel2.Controls.Add(Me.c_pancol0)
        Me.c_splcon0.Size = New System.Drawing.Size(957, 720)
        Me.c_splcon0.SplitterDistance = 628
        Me.c_splcon0.TabIndex = 0
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadDisegnaLimiti = True
        Me.c_cad.CadMarginiColoreSfondo = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_cad.CadMarginiDisegnoPixel = 8
        Me.c_cad.CadMarginiPixel = 12
        Me.c_cad.CadMarginiTestoPixel = 10
        Me.c_cad.CadModoMargini = MideVan.CtrMiniCad.ModoMargini.Righello
        Me.c_cad.CadNodiAttivi = True
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.CadTrappolaAttiva = True
        Me.c_cad.ContextMenuStrip = Me.c_cmcad
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 0)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(628, 663)
        Me.c_cad.TabIndex = 1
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
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.c_barCavi)
        Me.Panel4.Controls.Add(Me.Label8)
        Me.Panel4.Controls.Add(Me.c_x_sez)
        Me.Panel4.Controls.Add(Me.c_tb_sez)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(0, 663)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(628, 57)
        Me.Panel4.TabIndex = 3
        '
        'c_barCavi
        '
        Me.c_barCavi.AutoSize = True
        Me.c_barCavi.Location = New System.Drawing.Point(11, 37)
        Me.c_barCavi.Name = "c_barCavi"
        Me.c_barCavi.Size = New System.Drawing.Size(139, 13)
        Me.c_barCavi.TabIndex = 20
        Me.c_barCavi.Text = "Baricentro cavi: non definito"
        Me.c_tip.SetToolTip(Me.c_barCavi, "Passo della trappola, lungo l'asse z")
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(554, 6)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Coord. X:"
        Me.c_tip.SetToolTip(Me.Label8, "Coordinata x della sezione trasversale, rappresentata nell'altra area di disegno")
        '
        'c_x_sez
        '
        Me.c_x_sez.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_x_sez.Location = New System.Drawing.Point(557, 28)
        Me.c_x_sez.Name = "c_x_sez"
        Me.c_x_sez.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_x_sez.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_x_sez.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_x_sez.NumToolTip = "Coordinata x della sezione trasversale, rappresentata nell'altra area di disegno"
        Me.c_x_sez.Size = New System.Drawing.Size(68, 20)
        Me.c_x_sez.TabIndex = 18
        '
        'c_tb_sez
        '
        Me.c_tb_sez.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tb_sez.LargeChange = 10
        Me.c_tb_sez.Location = New System.Drawing.Point(0, 6)
        Me.c_tb_sez.Maximum = 100
        Me.c_tb_sez.Name = "c_tb_sez"
        Me.c_tb_sez.Size = New System.Drawing.Size(551, 45)
        Me.c_tb_sez.TabIndex = 2
        Me.c_tip.SetToolTip(Me.c_tb_sez, "Coordinata x della sezione trasversale, rappresentata nell'altra area di disegno")
        '
        'c_pancol0
        '
        Me.c_pancol0.AutoSize = True
        Me.c_pancol0.Controls.Add(Me.c_panten0)
        Me.c_pancol0.Controls.Add(Me.c_panten1)
        Me.c_pancol0.Controls.Add(Me.c_panten2)
        Me.c_pancol0.Controls.Add(Me.c_panten3)
        Me.c_pancol0.Location = New System.Drawing.Point(3, 3)
        Me.c_pancol0.Name = "c_pancol0"
        Me.c_pancol0.Size = New System.Drawing.Size(319, 742)
        Me.c_pancol0.TabIndex = 2
        '
        'c_panten0
        '
        Me.c_panten0.Controls.Add(Me.Panel3)
        Me.c_panten0.Location = New System.Drawing.Point(3, 3)
        Me.c_panten0.Name = "c_panten0"
        Me.c_panten0.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten0.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten0.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten0.PanImmagine = Nothing
        Me.c_panten0.PanTitolo = "Visualizzazione"
        Me.c_panten0.Size = New System.Drawing.Size(313, 97)
        Me.c_panten0.TabIndex = 6
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.c_gri_oy)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.c_gri_oz)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.c_gri_py)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Controls.Add(Me.c_gri_pz)
        Me.Panel3.Controls.Add(Me.c_gri_att)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 20)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(313, 77)
        Me.Panel3.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(165, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "Origine Y:"
        Me.c_tip.SetToolTip(Me.Label3, "Origine della trappola, lungo l'asse y")
        '
        'c_gri_oy
        '
        Me.c_gri_oy.Location = New System.Drawing.Point(234, 52)
        Me.c_gri_oy.Name = "c_gri_oy"
        Me.c_gri_oy.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gri_oy.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_gri_oy.NumToolTip = "Origine della trappola, lungo l'asse y"
        Me.c_gri_oy.Size = New System.Drawing.Size(70, 20)
        Me.c_gri_oy.TabIndex = 13
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(20, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(53, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Origine Z:"
        Me.c_tip.SetToolTip(Me.Label4, "Origine della trappola, lungo l'asse z")
        '
        'c_gri_oz
        '
        Me.c_gri_oz.Location = New System.Drawing.Point(89, 52)
        Me.c_gri_oz.Name = "c_gri_oz"
        Me.c_gri_oz.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gri_oz.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_gri_oz.NumToolTip = "Origine della trappola, lungo l'asse z"
        Me.c_gri_oz.Size = New System.Drawing.Size(70, 20)
        Me.c_gri_oz.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(165, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(49, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Passo Y:"
        Me.c_tip.SetToolTip(Me.Label2, "Passo della trappola, lungo l'asse y")
        '
        'c_gri_py
        '
        Me.c_gri_py.Location = New System.Drawing.Point(234, 26)
        Me.c_gri_py.Name = "c_gri_py"
        Me.c_gri_py.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gri_py.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_gri_py.NumToolTip = "Passo della trappola, lungo l'asse y"
        Me.c_gri_py.Size = New System.Drawing.Size(70, 20)
        Me.c_gri_py.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Passo Z:"
        Me.c_tip.SetToolTip(Me.Label1, "Passo della trappola, lungo l'asse z")
        '
        'c_gri_pz
        '
        Me.c_gri_pz.Location = New System.Drawing.Point(89, 26)
        Me.c_gri_pz.Name = "c_gri_pz"
        Me.c_gri_pz.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gri_pz.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -2, 0)
        Me.c_gri_pz.NumToolTip = "Passo della trappola, lungo l'asse z"
        Me.c_gri_pz.Size = New System.Drawing.Size(70, 20)
        Me.c_gri_pz.TabIndex = 7
        '
        'c_gri_att
        '
        Me.c_gri_att.AutoSize = True
        Me.c_gri_att.Location = New System.Drawing.Point(3, 3)
        Me.c_gri_att.Name = "c_gri_att"
        Me.c_gri_att.Size = New System.Drawing.Size(212, 17)
        Me.c_gri_att.TabIndex = 6
        Me.c_gri_att.Text = "Attiva la griglia per l'inserimento dei cavi"
        Me.c_tip.SetToolTip(Me.c_gri_att, "Disegna una griglia a passo costante e permette di utilizzarla come trappola (""" &
        "snap"")")
        Me.c_gri_att.UseVisualStyleBackColor = True
        '
        'c_panten1
        '
        Me.c_panten1.Controls.Add(Me.Panel2)
        Me.c_panten1.Location = New System.Drawing.Point(3, 106)
        Me.c_panten1.Name = "c_panten1"
        Me.c_panten1.PanAttivaPassoAltezza = True
        Me.c_panten1.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten1.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten1.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten1.PanImmagine = Nothing
        Me.c_panten1.PanTitolo = "Cavi"
        Me.c_panten1.Size = New System.Drawing.Size(313, 200)
        Me.c_panten1.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.c_cav_eliult)
        Me.Panel2.Controls.Add(Me.c_cav_elitut)
        Me.Panel2.Controls.Add(Me.c_cav_eli)
        Me.Panel2.Controls.Add(Me.c_cav_agg)
        Me.Panel2.Controls.Add(Me.c_cav)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 20)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(313, 180)
        Me.Panel2.TabIndex = 8
        '
        'c_cav_eliult
        '
        Me.c_cav_eliult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cav_eliult.Image = CType(resources.GetObject("c_cav_eliult.Image"), System.Drawing.Image)
        Me.c_cav_eliult.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cav_eliult.Location = New System.Drawing.Point(231, 153)
        Me.c_cav_eliult.Name = "c_cav_eliult"
        Me.c_cav_eliult.Size = New System.Drawing.Size(60, 23)
        Me.c_cav_eliult.TabIndex = 6
        Me.c_cav_eliult.Text = "    Ultimo"
        Me.c_tip.SetToolTip(Me.c_cav_eliult, "Elimina l'ultimo cavo")
        Me.c_cav_eliult.UseVisualStyleBackColor = True
        '
        'c_cav_elitut
        '
        Me.c_cav_elitut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cav_elitut.Image = CType(resources.GetObject("c_cav_elitut.Image"), System.Drawing.Image)
        Me.c_cav_elitut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cav_elitut.Location = New System.Drawing.Point(165, 153)
        Me.c_cav_elitut.Name = "c_cav_elitut"
        Me.c_cav_elitut.Size = New System.Drawing.Size(60, 23)
        Me.c_cav_elitut.TabIndex = 5
        Me.c_cav_elitut.Text = "    Tutti"
        Me.c_tip.SetToolTip(Me.c_cav_elitut, "Elimina tutti i cavi")
        Me.c_cav_elitut.UseVisualStyleBackColor = True
        '
        'c_cav_eli
        '
        Me.c_cav_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cav_eli.Image = CType(resources.GetObject("c_cav_eli.Image"), System.Drawing.Image)
        Me.c_cav_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cav_eli.Location = New System.Drawing.Point(84, 153)
        Me.c_cav_eli.Name = "c_cav_eli"
        Me.c_cav_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_cav_eli.TabIndex = 2
        Me.c_cav_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_cav_eli, "Elimina il cavo selezionato")
        Me.c_cav_eli.UseVisualStyleBackColor = True
        '
        'c_cav_agg
        '
        Me.c_cav_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cav_agg.Image = CType(resources.GetObject("c_cav_agg.Image"), System.Drawing.Image)
        Me.c_cav_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cav_agg.Location = New System.Drawing.Point(3, 153)
        Me.c_cav_agg.Name = "c_cav_agg"
        Me.c_cav_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_cav_agg.TabIndex = 1
        Me.c_cav_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_cav_agg, "Aggiunge un nuovo cavo")
        Me.c_cav_agg.UseVisualStyleBackColor = True
        '
        'c_cav
        '
        Me.c_cav.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cav.AutoScroll = True
        Me.c_cav.AutoScrollMinSize = New System.Drawing.Size(381, 21)
        Me.c_cav.BackColor = System.Drawing.SystemColors.Window
        Me.c_cav.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_cav.GriBloccaIntestazione = True
        Me.c_cav.GriMostraSempreSelezione = True
        Me.c_cav.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_cav.GriTitoloColLar = 30
        Me.c_cav.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Z", "Coordinata Z del cavo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_cav.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Y", "Coordinata Y del cavo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_cav.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Cavo", "Tipo di cavo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 100, 100, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_cav.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Guaina", "Tipo di guaina", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 100, 100, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_cav.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Attivo", "Indica se il cavo è attivo ai fini del calcolo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_cav.Location = New System.Drawing.Point(3, 3)
        Me.c_cav.Name = "c_cav"
        Me.c_cav.Size = New System.Drawing.Size(308, 142)
        Me.c_cav.TabIndex = 0
        '
        'c_panten2
        '
        Me.c_panten2.Controls.Add(Me.Panel1)
        Me.c_panten2.Location = New System.Drawing.Point(3, 312)
        Me.c_panten2.Name = "c_panten2"
        Me.c_panten2.PanAttivaPassoAltezza = True
        Me.c_panten2.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten2.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten2.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten2.PanImmagine = Nothing
        Me.c_panten2.PanTitolo = "Tipi di Cavo"
        Me.c_panten2.Size = New System.Drawing.Size(313, 221)
        Me.c_panten2.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.c_tca_agg_ctl)
        Me.Panel1.Controls.Add(Me.c_tca_eliult)
        Me.Panel1.Controls.Add(Me.c_tca_elitut)
        Me.Panel1.Controls.Add(Me.c_tca_eli)
        Me.Panel1.Controls.Add(Me.c_tca_agg)
        Me.Panel1.Controls.Add(Me.c_tca)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(313, 201)
        Me.Panel1.TabIndex = 8
        '
        'c_tca_agg_ctl
        '
        Me.c_tca_agg_ctl.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_tca_agg_ctl.AutoSize = True
        Me.c_tca_agg_ctl.Location = New System.Drawing.Point(3, 151)
        Me.c_tca_agg_ctl.Name = "c_tca_agg_ctl"
        Me.c_tca_agg_ctl.Size = New System.Drawing.Size(185, 17)
        Me.c_tca_agg_ctl.TabIndex = 8
        Me.c_tca_agg_ctl.Text = "Aggiungi i tipi di cavo da catalogo"
        Me.c_tip.SetToolTip(Me.c_tca_agg_ctl, "Apre un catalogo da cui scegliere il tipo di cavo da aggiugnere all'elenco")
        Me.c_tca_agg_ctl.UseVisualStyleBackColor = True
        '
        'c_tca_eliult
        '
        Me.c_tca_eliult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_tca_eliult.Image = CType(resources.GetObject("c_tca_eliult.Image"), System.Drawing.Image)
        Me.c_tca_eliult.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tca_eliult.Location = New System.Drawing.Point(231, 174)
        Me.c_tca_eliult.Name = "c_tca_eliult"
        Me.c_tca_eliult.Size = New System.Drawing.Size(60, 23)
        Me.c_tca_eliult.TabIndex = 7
        Me.c_tca_eliult.Text = "    Ultimo"
        Me.c_tip.SetToolTip(Me.c_tca_eliult, "Elimina l'ultimo tipo di cavo")
        Me.c_tca_eliult.UseVisualStyleBackColor = True
        '
        'c_tca_elitut
        '
        Me.c_tca_elitut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_tca_elitut.Image = CType(resources.GetObject("c_tca_elitut.Image"), System.Drawing.Image)
        Me.c_tca_elitut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tca_elitut.Location = New System.Drawing.Point(165, 174)
        Me.c_tca_elitut.Name = "c_tca_elitut"
        Me.c_tca_elitut.Size = New System.Drawing.Size(60, 23)
        Me.c_tca_elitut.TabIndex = 5
        Me.c_tca_elitut.Text = "    Tutti"
        Me.c_tip.SetToolTip(Me.c_tca_elitut, "Elimina tutti i tipi di cavo")
        Me.c_tca_elitut.UseVisualStyleBackColor = True
        '
        'c_tca_eli
        '
        Me.c_tca_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_tca_eli.Image = CType(resources.GetObject("c_tca_eli.Image"), System.Drawing.Image)
        Me.c_tca_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tca_eli.Location = New System.Drawing.Point(84, 174)
        Me.c_tca_eli.Name = "c_tca_eli"
        Me.c_tca_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_tca_eli.TabIndex = 2
        Me.c_tca_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_tca_eli, "Elimina il tipo di cavo selezionato")
        Me.c_tca_eli.UseVisualStyleBackColor = True
        '
        'c_tca_agg
        '
        Me.c_tca_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_tca_agg.Image = CType(resources.GetObject("c_tca_agg.Image"), System.Drawing.Image)
        Me.c_tca_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tca_agg.Location = New System.Drawing.Point(3, 174)
        Me.c_tca_agg.Name = "c_tca_agg"
        Me.c_tca_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_tca_agg.TabIndex = 1
        Me.c_tca_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_tca_agg, "Aggiunge un nuovo tipo di cavo")
        Me.c_tca_agg.UseVisualStyleBackColor = True
        '
        'c_tca
        '
        Me.c_tca.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tca.AutoScroll = True
        Me.c_tca.AutoScrollMinSize = New System.Drawing.Size(421, 21)
        Me.c_tca.BackColor = System.Drawing.SystemColors.Window
        Me.c_tca.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_tca.GriBloccaIntestazione = True
        Me.c_tca.GriMostraSempreSelezione = True
        Me.c_tca.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_tca.GriTitoloColLar = 30
        Me.c_tca.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("T", "Tensione iniziale", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Pressione, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_tca.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Tiro", "Tiro al martinetto", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Forza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_tca.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("D", "Diametro di calcolo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -3, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_tca.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("A", "Area nominale", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Superficie, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_tca.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Descrizione", "Descrizione del tipo cavo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 100, 100, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_tca.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Colore", "Colore della tipologia di cavo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.COLORE, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_tca.Location = New System.Drawing.Point(3, 3)
        Me.c_tca.Name = "c_tca"
        Me.c_tca.Size = New System.Drawing.Size(308, 142)
        Me.c_tca.TabIndex = 0
        '
        'c_panten3
        '
        Me.c_panten3.Controls.Add(Me.c_panten0_pan)
        Me.c_panten3.Location = New System.Drawing.Point(3, 539)
        Me.c_panten3.Name = "c_panten3"
        Me.c_panten3.PanAttivaPassoAltezza = True
        Me.c_panten3.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten3.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten3.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten3.PanImmagine = Nothing
        Me.c_panten3.PanTitolo = "Tipi di Guaina"
        Me.c_panten3.Size = New System.Drawing.Size(313, 200)
        Me.c_panten3.TabIndex = 3
        '
        'c_panten0_pan
        '
        Me.c_panten0_pan.Controls.Add(Me.c_gua_eliult)
        Me.c_panten0_pan.Controls.Add(Me.c_gua_elitut)
        Me.c_panten0_pan.Controls.Add(Me.c_gua_eli)
        Me.c_panten0_pan.Controls.Add(Me.c_gua_agg)
        Me.c_panten0_pan.Controls.Add(Me.c_gua)
        Me.c_panten0_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten0_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten0_pan.Name = "c_panten0_pan"
        Me.c_panten0_pan.Size = New System.Drawing.Size(313, 180)
        Me.c_panten0_pan.TabIndex = 8
        '
        'c_gua_eliult
        '
        Me.c_gua_eliult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gua_eliult.Image = CType(resources.GetObject("c_gua_eliult.Image"), System.Drawing.Image)
        Me.c_gua_eliult.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_gua_eliult.Location = New System.Drawing.Point(231, 153)
        Me.c_gua_eliult.Name = "c_gua_eliult"
        Me.c_gua_eliult.Size = New System.Drawing.Size(60, 23)
        Me.c_gua_eliult.TabIndex = 7
        Me.c_gua_eliult.Text = "    Ultimo"
        Me.c_tip.SetToolTip(Me.c_gua_eliult, "Elimina l'ultimo tipo di guaina")
        Me.c_gua_eliult.UseVisualStyleBackColor = True
        '
        'c_gua_elitut
        '
        Me.c_gua_elitut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gua_elitut.Image = CType(resources.GetObject("c_gua_elitut.Image"), System.Drawing.Image)
        Me.c_gua_elitut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_gua_elitut.Location = New System.Drawing.Point(165, 153)
        Me.c_gua_elitut.Name = "c_gua_elitut"
        Me.c_gua_elitut.Size = New System.Drawing.Size(60, 23)
        Me.c_gua_elitut.TabIndex = 5
        Me.c_gua_elitut.Text = "    Tutti"
        Me.c_tip.SetToolTip(Me.c_gua_elitut, "Elimina tutti i tipi di guaina")
        Me.c_gua_elitut.UseVisualStyleBackColor = True
        '
        'c_gua_eli
        '
        Me.c_gua_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gua_eli.Image = CType(resources.GetObject("c_gua_eli.Image"), System.Drawing.Image)
        Me.c_gua_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_gua_eli.Location = New System.Drawing.Point(84, 153)
        Me.c_gua_eli.Name = "c_gua_eli"
        Me.c_gua_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_gua_eli.TabIndex = 2
        Me.c_gua_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_gua_eli, "Elimina il tipo di guaina selezionato")
        Me.c_gua_eli.UseVisualStyleBackColor = True
        '
        'c_gua_agg
        '
        Me.c_gua_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gua_agg.Image = CType(resources.GetObject("c_gua_agg.Image"), System.Drawing.Image)
        Me.c_gua_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_gua_agg.Location = New System.Drawing.Point(3, 153)
        Me.c_gua_agg.Name = "c_gua_agg"
        Me.c_gua_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_gua_agg.TabIndex = 1
        Me.c_gua_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_gua_agg, "Aggiunge un nuovo tipo di guaina")
        Me.c_gua_agg.UseVisualStyleBackColor = True
        '
        'c_gua
        '
        Me.c_gua.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gua.AutoScroll = True
        Me.c_gua.AutoScrollMinSize = New System.Drawing.Size(581, 21)
        Me.c_gua.BackColor = System.Drawing.SystemColors.Window
        Me.c_gua.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_gua.GriBloccaIntestazione = True
        Me.c_gua.GriMostraSempreSelezione = True
        Me.c_gua.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_gua.GriTitoloColLar = 30
        Me.c_gua.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Descrizione", "Descrizione della guaina", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 100, 100, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_gua.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Lsx", "Lunghezza tratto sinistro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_gua.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Ldx", "Lunghezza tratto destro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_gua.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Diametro", "Metodo di calcolo del diametro totale", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 100, 100, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -3, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_gua.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("D1", "Valore da sommare al diametro del cavo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -3, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_gua.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("D2", "Coefficiente per cui moltiplicare il diametro del cavo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 4, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_gua.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("D3", "Diametro da utilizzare, prescindendo da quello del cavo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -3, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_gua.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Vsx", "Tratto vuoto sinistro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_gua.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Vdx", "Tratto vuoto destro", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.NUMERO, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), 1D)))
        Me.c_gua.Location = New System.Drawing.Point(3, 3)
        Me.c_gua.Name = "c_gua"
        Me.c_gua.Size = New System.Drawing.Size(308, 142)
        Me.c_gua.TabIndex = 0
        '
        'c_menu
        '
        Me.c_menu.Dock = System.Windows.Forms.DockStyle.None
        Me.c_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru, Me.m_cavi})
        Me.c_menu.Location = New System.Drawing.Point(0, 0)
        Me.c_menu.Name = "c_menu"
        Me.c_menu.Size = New System.Drawing.Size(957, 24)
        Me.c_menu.TabIndex = 3
        Me.c_menu.Text = "MenuStrip1"
        '
        'm_stru
        '
        Me.m_stru.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru_calcola, Me.ToolStripSeparator7, Me.m_stru_cmdannult, Me.m_stru_cmdanntut, Me.ToolStripSeparator8, Me.m_stru_esci})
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
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(165, 6)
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
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(165, 6)
        '
        'm_stru_esci
        '
        Me.m_stru_esci.Image = CType(resources.GetObject("m_stru_esci.Image"), System.Drawing.Image)
        Me.m_stru_esci.Name = "m_stru_esci"
        Me.m_stru_esci.Size = New System.Drawing.Size(168, 22)
        Me.m_stru_esci.Text = "Esci"
        '
        'm_cavi
        '
        Me.m_cavi.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_cavi_cavagp, Me.m_cavi_cavags, Me.m_cavi_cavagr, Me.m_cavi_cavdxf, Me.ToolStripSeparator9, Me.m_cavi_cavtra, Me.m_cavi_cavori, Me.m_cavi_cavcop, Me.m_cavi_cavspe, Me.ToolStripSeparator10, Me.m_cavi_cavatt, Me.m_cavi_cavdis, Me.ToolStripSeparator11, Me.m_cavi_cavatc, Me.m_cavi_cavatg, Me.ToolStripSeparator12, Me.m_cavi_caveli})
        Me.m_cavi.Name = "m_cavi"
        Me.m_cavi.Size = New System.Drawing.Size(42, 20)
        Me.m_cavi.Text = "Cavi"
        '
        'm_cavi_cavagp
        '
        Me.m_cavi_cavagp.Image = CType(resources.GetObject("m_cavi_cavagp.Image"), System.Drawing.Image)
        Me.m_cavi_cavagp.Name = "m_cavi_cavagp"
        Me.m_cavi_cavagp.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavagp.Text = "Aggiungi per punti"
        '
        'm_cavi_cavags
        '
        Me.m_cavi_cavags.Image = CType(resources.GetObject("m_cavi_cavags.Image"), System.Drawing.Image)
        Me.m_cavi_cavags.Name = "m_cavi_cavags"
        Me.m_cavi_cavags.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavags.Text = "Aggiungi per strisce"
        '
        'm_cavi_cavagr
        '
        Me.m_cavi_cavagr.Image = CType(resources.GetObject("m_cavi_cavagr.Image"), System.Drawing.Image)
        Me.m_cavi_cavagr.Name = "m_cavi_cavagr"
        Me.m_cavi_cavagr.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavagr.Text = "Aggiungi per aree"
        '
        'm_cavi_cavdxf
        '
        Me.m_cavi_cavdxf.Image = CType(resources.GetObject("m_cavi_cavdxf.Image"), System.Drawing.Image)
        Me.m_cavi_cavdxf.Name = "m_cavi_cavdxf"
        Me.m_cavi_cavdxf.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavdxf.Text = "Importa"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(178, 6)
        '
        'm_cavi_cavtra
        '
        Me.m_cavi_cavtra.Image = CType(resources.GetObject("m_cavi_cavtra.Image"), System.Drawing.Image)
        Me.m_cavi_cavtra.Name = "m_cavi_cavtra"
        Me.m_cavi_cavtra.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavtra.Text = "Trasla"
        '
        'm_cavi_cavori
        '
        Me.m_cavi_cavori.Image = CType(resources.GetObject("m_cavi_cavori.Image"), System.Drawing.Image)
        Me.m_cavi_cavori.Name = "m_cavi_cavori"
        Me.m_cavi_cavori.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavori.Text = "Imposta origine"
        '
        'm_cavi_cavcop
        '
        Me.m_cavi_cavcop.Image = CType(resources.GetObject("m_cavi_cavcop.Image"), System.Drawing.Image)
        Me.m_cavi_cavcop.Name = "m_cavi_cavcop"
        Me.m_cavi_cavcop.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavcop.Text = "Copia"
        '
        'm_cavi_cavspe
        '
        Me.m_cavi_cavspe.Image = CType(resources.GetObject("m_cavi_cavspe.Image"), System.Drawing.Image)
        Me.m_cavi_cavspe.Name = "m_cavi_cavspe"
        Me.m_cavi_cavspe.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavspe.Text = "Specchia"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(178, 6)
        '
        'm_cavi_cavatt
        '
        Me.m_cavi_cavatt.Image = CType(resources.GetObject("m_cavi_cavatt.Image"), System.Drawing.Image)
        Me.m_cavi_cavatt.Name = "m_cavi_cavatt"
        Me.m_cavi_cavatt.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavatt.Text = "Attiva"
        '
        'm_cavi_cavdis
        '
        Me.m_cavi_cavdis.Image = CType(resources.GetObject("m_cavi_cavdis.Image"), System.Drawing.Image)
        Me.m_cavi_cavdis.Name = "m_cavi_cavdis"
        Me.m_cavi_cavdis.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavdis.Text = "Disattiva"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(178, 6)
        '
        'm_cavi_cavatc
        '
        Me.m_cavi_cavatc.Image = CType(resources.GetObject("m_cavi_cavatc.Image"), System.Drawing.Image)
        Me.m_cavi_cavatc.Name = "m_cavi_cavatc"
        Me.m_cavi_cavatc.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavatc.Text = "Assegna tipo cavo"
        '
        'm_cavi_cavatg
        '
        Me.m_cavi_cavatg.Image = CType(resources.GetObject("m_cavi_cavatg.Image"), System.Drawing.Image)
        Me.m_cavi_cavatg.Name = "m_cavi_cavatg"
        Me.m_cavi_cavatg.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_cavatg.Text = "Assegna tipo guaina"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(178, 6)
        '
        'm_cavi_caveli
        '
        Me.m_cavi_caveli.Image = CType(resources.GetObject("m_cavi_caveli.Image"), System.Drawing.Image)
        Me.m_cavi_caveli.Name = "m_cavi_caveli"
        Me.m_cavi_caveli.Size = New System.Drawing.Size(181, 22)
        Me.m_cavi_caveli.Text = "Elimina"
        '
        'c_tool
        '
        Me.c_tool.Dock = System.Windows.Forms.DockStyle.None
        Me.c_tool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_cavagp, Me.c_tool_cavags, Me.c_tool_cavagr, Me.c_tool_cavdxf, Me.c_tool_cavtra, Me.c_tool_cavori, Me.c_tool_cavcop, Me.c_tool_cavspe, Me.ToolStripSeparator6, Me.c_tool_cavatt, Me.c_tool_cavdis, Me.ToolStripSeparator13, Me.c_tool_cavatc, Me.c_tool_cavatg, Me.ToolStripSeparator14, Me.c_tool_caveli, Me.ToolStripSeparator5, Me.c_tool_calcola, Me.ToolStripSeparator4, Me.c_tool_esci})
        Me.c_tool.Location = New System.Drawing.Point(3, 24)
        Me.c_tool.Name = "c_tool"
        Me.c_tool.Size = New System.Drawing.Size(387, 25)
        Me.c_tool.TabIndex = 0
        '
        'c_tool_cavagp
        '
        Me.c_tool_cavagp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavagp.Image = CType(resources.GetObject("c_tool_cavagp.Image"), System.Drawing.Image)
        Me.c_tool_cavagp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavagp.Name = "c_tool_cavagp"
        Me.c_tool_cavagp.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavagp.Text = "Aggiungi cavi per punti"
        '
        'c_tool_cavags
        '
        Me.c_tool_cavags.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavags.Image = CType(resources.GetObject("c_tool_cavags.Image"), System.Drawing.Image)
        Me.c_tool_cavags.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavags.Name = "c_tool_cavags"
        Me.c_tool_cavags.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavags.Text = "Aggiungi striscia cavi"
        '
        'c_tool_cavagr
        '
        Me.c_tool_cavagr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavagr.Image = CType(resources.GetObject("c_tool_cavagr.Image"), System.Drawing.Image)
        Me.c_tool_cavagr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavagr.Name = "c_tool_cavagr"
        Me.c_tool_cavagr.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavagr.Text = "Aggiungi area cavi"
        '
        'c_tool_cavdxf
        '
        Me.c_tool_cavdxf.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavdxf.Image = CType(resources.GetObject("c_tool_cavdxf.Image"), System.Drawing.Image)
        Me.c_tool_cavdxf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavdxf.Name = "c_tool_cavdxf"
        Me.c_tool_cavdxf.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavdxf.Text = "Aggiungi cavi da file DXF"
        '
        'c_tool_cavtra
        '
        Me.c_tool_cavtra.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavtra.Image = CType(resources.GetObject("c_tool_cavtra.Image"), System.Drawing.Image)
        Me.c_tool_cavtra.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavtra.Name = "c_tool_cavtra"
        Me.c_tool_cavtra.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavtra.Text = "Trasla cavi"
        '
        'c_tool_cavori
        '
        Me.c_tool_cavori.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavori.Image = CType(resources.GetObject("c_tool_cavori.Image"), System.Drawing.Image)
        Me.c_tool_cavori.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavori.Name = "c_tool_cavori"
        Me.c_tool_cavori.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavori.Text = "ToolStripButton1"
        '
        'c_tool_cavcop
        '
        Me.c_tool_cavcop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavcop.Image = CType(resources.GetObject("c_tool_cavcop.Image"), System.Drawing.Image)
        Me.c_tool_cavcop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavcop.Name = "c_tool_cavcop"
        Me.c_tool_cavcop.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavcop.Text = "Copia cavi"
        '
        'c_tool_cavspe
        '
        Me.c_tool_cavspe.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavspe.Image = CType(resources.GetObject("c_tool_cavspe.Image"), System.Drawing.Image)
        Me.c_tool_cavspe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavspe.Name = "c_tool_cavspe"
        Me.c_tool_cavspe.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavspe.Text = "Specchia cavi"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_cavatt
        '
        Me.c_tool_cavatt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavatt.Image = CType(resources.GetObject("c_tool_cavatt.Image"), System.Drawing.Image)
        Me.c_tool_cavatt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavatt.Name = "c_tool_cavatt"
        Me.c_tool_cavatt.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavatt.Text = "Attiva cavi"
        '
        'c_tool_cavdis
        '
        Me.c_tool_cavdis.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavdis.Image = CType(resources.GetObject("c_tool_cavdis.Image"), System.Drawing.Image)
        Me.c_tool_cavdis.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavdis.Name = "c_tool_cavdis"
        Me.c_tool_cavdis.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavdis.Text = "Disattiva cavi"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_cavatc
        '
        Me.c_tool_cavatc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavatc.Image = CType(resources.GetObject("c_tool_cavatc.Image"), System.Drawing.Image)
        Me.c_tool_cavatc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavatc.Name = "c_tool_cavatc"
        Me.c_tool_cavatc.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavatc.Text = "Assegna tipo cavo"
        '
        'c_tool_cavatg
        '
        Me.c_tool_cavatg.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_cavatg.Image = CType(resources.GetObject("c_tool_cavatg.Image"), System.Drawing.Image)
        Me.c_tool_cavatg.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_cavatg.Name = "c_tool_cavatg"
        Me.c_tool_cavatg.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_cavatg.Text = "Assegna tipo guaina"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        'c_tool_caveli
        '
        Me.c_tool_caveli.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_caveli.Image = CType(resources.GetObject("c_tool_caveli.Image"), System.Drawing.Image)
        Me.c_tool_caveli.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_caveli.Name = "c_tool_caveli"
        Me.c_tool_caveli.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_caveli.Text = "Elimina cavi"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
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
        'c_aprifile
        '
        Me.c_aprifile.FileName = "OpenFileDialog1"
        '
        'FormCavi
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(957, 816)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.KeyPreview = True
        Me.Name = "FormCavi"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Cavi da precompressione"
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
        Me.c_cmcad.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.c_tb_sez, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_pancol0.ResumeLayout(False)
        Me.c_panten0.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.c_panten1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.c_panten2.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.c_panten3.ResumeLayout(False)
        Me.c_panten0_pan.ResumeLayout(False)
        Me.c_menu.ResumeLayout(False)
        Me.c_menu.PerformLayout()
        Me.c_tool.ResumeLayout(False)
        Me.c_tool.PerformLayout()
        Me.c_tool_inp.ResumeLayout(False)
        Me.c_tool_inp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
