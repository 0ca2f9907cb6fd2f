Partial Class FormModuloCalcolo
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormModuloCalcolo))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.c_status = New System.Windows.Forms.StatusStrip()
        Me.c_status_txt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_status_xy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_splcon0 = New System.Windows.Forms.SplitContainer()
        Me.c_splcon1 = New System.Windows.Forms.SplitContainer()
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.c_cmcad = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcad_ott = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_rid = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_zoomin = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_zoomout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_tra = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_bar = New MideVan.CtrGriBarre()
        Me.c_pancol0 = New MideVan.CtrPanColonna()
        Me.CtrPanTendina1 = New MideVan.CtrPanTendina()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.c_vis_scp = New System.Windows.Forms.CheckBox()
        Me.c_vis_vinc = New System.Windows.Forms.CheckBox()
        Me.c_vis_prog = New System.Windows.Forms.CheckBox()
        Me.c_step_suc = New System.Windows.Forms.Button()
        Me.c_step = New System.Windows.Forms.ComboBox()
        Me.c_step_pre = New System.Windows.Forms.Button()
        Me.c_panten0 = New MideVan.CtrPanTendina()
        Me.c_panten0_pan = New System.Windows.Forms.Panel()
        Me.c_cond_svu = New System.Windows.Forms.Button()
        Me.c_cond_elitut = New System.Windows.Forms.Button()
        Me.c_cond_eli = New System.Windows.Forms.Button()
        Me.c_cond_agg = New System.Windows.Forms.Button()
        Me.c_cond = New MideVan.CtrGriStringhe()
        Me.c_panten1 = New MideVan.CtrPanTendina()
        Me.c_panten1_pan = New System.Windows.Forms.Panel()
        Me.c_car_conc_eli = New System.Windows.Forms.Button()
        Me.c_car_conc_agg = New System.Windows.Forms.Button()
        Me.c_car_conc = New MideVan.CtrGriStringhe()
        Me.c_panten2 = New MideVan.CtrPanTendina()
        Me.c_panten2_pan = New System.Windows.Forms.Panel()
        Me.c_car_dist_eli = New System.Windows.Forms.Button()
        Me.c_car_dist_agg = New System.Windows.Forms.Button()
        Me.c_car_dist = New MideVan.CtrGriStringhe()
        Me.c_panten3 = New MideVan.CtrPanTendina()
        Me.c_panten3_pan = New System.Windows.Forms.Panel()
        Me.c_car_trap_eli = New System.Windows.Forms.Button()
        Me.c_car_trap_agg = New System.Windows.Forms.Button()
        Me.c_car_trap = New MideVan.CtrGriStringhe()
        Me.c_panten4 = New MideVan.CtrPanTendina()
        Me.c_panten4_pan = New System.Windows.Forms.Panel()
        Me.c_car_cop_eli = New System.Windows.Forms.Button()
        Me.c_car_cop_agg = New System.Windows.Forms.Button()
        Me.c_car_cop = New MideVan.CtrGriStringhe()
        Me.c_menu = New System.Windows.Forms.MenuStrip()
        Me.m_stru = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_calcola = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_wizcond = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_stru_cmdannult = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_cmdanntut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_stru_esci = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_car = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_car_aggconc = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_car_aggdist = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_car_aggtrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_car_aggcopp = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_tool = New System.Windows.Forms.ToolStrip()
        Me.c_tool_car_conc = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_car_dist = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_car_trap = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_car_copp = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_wizcond = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_calcola = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_esci = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_inp = New System.Windows.Forms.ToolStrip()
        Me.c_tool_inp_lab = New System.Windows.Forms.ToolStripLabel()
        Me.c_tool_inp_txt = New System.Windows.Forms.ToolStripTextBox()
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_cmd_coda = New MideVan.AppCodaComandi(Me.components)
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.c_status.SuspendLayout()
        Me.c_splcon0.Panel1.SuspendLayout()
        Me.c_splcon0.Panel2.SuspendLayout()
        Me.c_splcon0.SuspendLayout()
        Me.c_splcon1.Panel1.SuspendLayout()
        Me.c_splcon1.Panel2.SuspendLayout()
        Me.c_splcon1.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_cmcad.SuspendLayout()
        Me.c_pancol0.SuspendLayout()
        Me.CtrPanTendina1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.c_panten0.SuspendLayout()
        Me.c_panten0_pan.SuspendLayout()
        Me.c_panten1.SuspendLayout()
        Me.c_panten1_pan.SuspendLayout()
        Me.c_panten2.SuspendLayout()
        Me.c_panten2_pan.SuspendLayout()
        Me.c_panten3.SuspendLayout()
        Me.c_panten3_pan.SuspendLayout()
        Me.c_panten4.SuspendLayout()
        Me.c_panten4_pan.SuspendLayout()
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
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(992, 717)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(992, 813)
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
        Me.c_status.TabIndex = 1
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
        Me.c_splcon0.Panel1.Controls.Add(Me.c_splcon1)
        '
        'c_splcon0.Panel2
        '
        Me.c_splcon0.Panel2.AutoScroll = True
        Me.c_splcon0.Panel2.Controls.Add(Me.c_pancol0)
        Me.c_splcon0.Size = New System.Drawing.Size(992, 717)
        Me.c_splcon0.SplitterDistance = 629
        Me.c_splcon0.TabIndex = 0
        '
        'c_splcon1
        '
        Me.c_splcon1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splcon1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_splcon1.Location = New System.Drawing.Point(0, 0)
        Me.c_splcon1.Name = "c_splcon1"
        Me.c_splcon1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'c_splcon1.Panel1
        '
        Me.c_splcon1.Panel1.Controls.Add(Me.c_cad)
        '
        'c_splcon1.Panel2
        '
        Me.c_splcon1.Panel2.Controls.Add(Me.c_bar)
        Me.c_splcon1.Size = New System.Drawing.Size(629, 717)
        Me.c_splcon1.SplitterDistance = 568
        Me.c_splcon1.TabIndex = 0
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.ContextMenuStrip = Me.c_cmcad
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 0)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(629, 568)
        Me.c_cad.TabIndex = 0
        '
        'c_cmcad
        '
        Me.c_cmcad.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_cmcad_ott, Me.c_cmcad_rid, Me.ToolStripSeparator2, Me.c_cmcad_zoomin, Me.c_cmcad_zoomout, Me.ToolStripSeparator3, Me.c_cmcad_tra})
        Me.c_cmcad.Name = "m_cm"
        Me.c_cmcad.Size = New System.Drawing.Size(173, 126)
        '
        'c_cmcad_ott
        '
        Me.c_cmcad_ott.Image = CType(resources.GetObject("c_cmcad_ott.Image"), System.Drawing.Image)
        Me.c_cmcad_ott.Name = "c_cmcad_ott"
        Me.c_cmcad_ott.Size = New System.Drawing.Size(172, 22)
        Me.c_cmcad_ott.Text = "Ottimizza"
        '
        'c_cmcad_rid
        '
        Me.c_cmcad_rid.Image = CType(resources.GetObject("c_cmcad_rid.Image"), System.Drawing.Image)
        Me.c_cmcad_rid.Name = "c_cmcad_rid"
        Me.c_cmcad_rid.Size = New System.Drawing.Size(172, 22)
        Me.c_cmcad_rid.Text = "Ridisegna"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(169, 6)
        '
        'c_cmcad_zoomin
        '
        Me.c_cmcad_zoomin.Image = CType(resources.GetObject("c_cmcad_zoomin.Image"), System.Drawing.Image)
        Me.c_cmcad_zoomin.Name = "c_cmcad_zoomin"
        Me.c_cmcad_zoomin.Size = New System.Drawing.Size(172, 22)
        Me.c_cmcad_zoomin.Text = "Zoom Finestra (+)"
        '
        'c_cmcad_zoomout
        '
        Me.c_cmcad_zoomout.Image = CType(resources.GetObject("c_cmcad_zoomout.Image"), System.Drawing.Image)
        Me.c_cmcad_zoomout.Name = "c_cmcad_zoomout"
        Me.c_cmcad_zoomout.Size = New System.Drawing.Size(172, 22)
        Me.c_cmcad_zoomout.Text = "Zoom Finestra (-)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(169, 6)
        '
        'c_cmcad_tra
        '
        Me.c_cmcad_tra.Image = CType(resources.GetObject("c_cmcad_tra.Image"), System.Drawing.Image)
        Me.c_cmcad_tra.Name = "c_cmcad_tra"
        Me.c_cmcad_tra.Size = New System.Drawing.Size(172, 22)
        Me.c_cmcad_tra.Text = "Trasla"
        '
        'c_bar
        '
        Me.c_bar.AutoScrollMinSize = New System.Drawing.Size(628, 144)
        Me.c_bar.BackColor = System.Drawing.SystemColors.Window
        Me.c_bar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_bar.GriAdattamento = MideVan.CtrGriBarre.GriTipoAdattamento.Ottimizzato
        Me.c_bar.GriLarghezzaIntestazione = 20
        Me.c_bar.Location = New System.Drawing.Point(0, 0)
        Me.c_bar.Name = "c_bar"
        Me.c_bar.Size = New System.Drawing.Size(629, 145)
        Me.c_bar.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_bar, "Rappresentazione degli step in cui sono presenti le condizioni definite. Ad ogni " & _
        "condizione è associato un diverso colore.")
        '
        'c_pancol0
        '
        Me.c_pancol0.AutoSize = True
        Me.c_pancol0.Controls.Add(Me.CtrPanTendina1)
        Me.c_pancol0.Controls.Add(Me.c_panten0)
        Me.c_pancol0.Controls.Add(Me.c_panten1)
        Me.c_pancol0.Controls.Add(Me.c_panten2)
        Me.c_pancol0.Controls.Add(Me.c_panten3)
        Me.c_pancol0.Controls.Add(Me.c_panten4)
        Me.c_pancol0.Location = New System.Drawing.Point(3, 3)
        Me.c_pancol0.Name = "c_pancol0"
        Me.c_pancol0.Size = New System.Drawing.Size(353, 885)
        Me.c_pancol0.TabIndex = 0
        '
        'CtrPanTendina1
        '
        Me.CtrPanTendina1.Controls.Add(Me.Panel1)
        Me.CtrPanTendina1.Location = New System.Drawing.Point(3, 3)
        Me.CtrPanTendina1.Name = "CtrPanTendina1"
        Me.CtrPanTendina1.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.CtrPanTendina1.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.CtrPanTendina1.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.CtrPanTendina1.PanTitolo = "Visualizzazione"
        Me.CtrPanTendina1.Size = New System.Drawing.Size(347, 70)
        Me.CtrPanTendina1.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.c_vis_scp)
        Me.Panel1.Controls.Add(Me.c_vis_vinc)
        Me.Panel1.Controls.Add(Me.c_vis_prog)
        Me.Panel1.Controls.Add(Me.c_step_suc)
        Me.Panel1.Controls.Add(Me.c_step)
        Me.Panel1.Controls.Add(Me.c_step_pre)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(347, 50)
        Me.Panel1.TabIndex = 3
        '
        'c_vis_scp
        '
        Me.c_vis_scp.AutoSize = True
        Me.c_vis_scp.Checked = True
        Me.c_vis_scp.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_vis_scp.Location = New System.Drawing.Point(185, 29)
        Me.c_vis_scp.Name = "c_vis_scp"
        Me.c_vis_scp.Size = New System.Drawing.Size(87, 17)
        Me.c_vis_scp.TabIndex = 8
        Me.c_vis_scp.Text = "Solo presenti"
        Me.c_tip.SetToolTip(Me.c_vis_scp, "Disegna solo le condizioni presenti nello step selezionato")
        Me.c_vis_scp.UseVisualStyleBackColor = True
        '
        'c_vis_vinc
        '
        Me.c_vis_vinc.AutoSize = True
        Me.c_vis_vinc.Location = New System.Drawing.Point(110, 29)
        Me.c_vis_vinc.Name = "c_vis_vinc"
        Me.c_vis_vinc.Size = New System.Drawing.Size(57, 17)
        Me.c_vis_vinc.TabIndex = 7
        Me.c_vis_vinc.Text = "Vincoli"
        Me.c_tip.SetToolTip(Me.c_vis_vinc, "Visualizza i vincoli nei diagrammi")
        Me.c_vis_vinc.UseVisualStyleBackColor = True
        '
        'c_vis_prog
        '
        Me.c_vis_prog.AutoSize = True
        Me.c_vis_prog.Location = New System.Drawing.Point(3, 30)
        Me.c_vis_prog.Name = "c_vis_prog"
        Me.c_vis_prog.Size = New System.Drawing.Size(81, 17)
        Me.c_vis_prog.TabIndex = 6
        Me.c_vis_prog.Text = "Progressive"
        Me.c_tip.SetToolTip(Me.c_vis_prog, "Visualizza le progressive nei diagrammi")
        Me.c_vis_prog.UseVisualStyleBackColor = True
        '
        'c_step_suc
        '
        Me.c_step_suc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_step_suc.Image = CType(resources.GetObject("c_step_suc.Image"), System.Drawing.Image)
        Me.c_step_suc.Location = New System.Drawing.Point(323, 2)
        Me.c_step_suc.Name = "c_step_suc"
        Me.c_step_suc.Size = New System.Drawing.Size(21, 21)
        Me.c_step_suc.TabIndex = 5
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
        Me.c_step.Size = New System.Drawing.Size(287, 21)
        Me.c_step.TabIndex = 3
        Me.c_tip.SetToolTip(Me.c_step, "Elenco degli step per cui visualizzare le condizioni")
        '
        'c_step_pre
        '
        Me.c_step_pre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_step_pre.Image = CType(resources.GetObject("c_step_pre.Image"), System.Drawing.Image)
        Me.c_step_pre.Location = New System.Drawing.Point(297, 2)
        Me.c_step_pre.Name = "c_step_pre"
        Me.c_step_pre.Size = New System.Drawing.Size(21, 21)
        Me.c_step_pre.TabIndex = 4
        Me.c_tip.SetToolTip(Me.c_step_pre, "Passa allo step precedente")
        Me.c_step_pre.UseVisualStyleBackColor = True
        '
        'c_panten0
        '
        Me.c_panten0.Controls.Add(Me.c_panten0_pan)
        Me.c_panten0.Location = New System.Drawing.Point(3, 79)
        Me.c_panten0.Name = "c_panten0"
        Me.c_panten0.PanAttivaPassoAltezza = True
        Me.c_panten0.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten0.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten0.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten0.PanTitolo = "Condizioni di carico"
        Me.c_panten0.Size = New System.Drawing.Size(347, 179)
        Me.c_panten0.TabIndex = 3
        '
        'c_panten0_pan
        '
        Me.c_panten0_pan.Controls.Add(Me.c_cond_svu)
        Me.c_panten0_pan.Controls.Add(Me.c_cond_elitut)
        Me.c_panten0_pan.Controls.Add(Me.c_cond_eli)
        Me.c_panten0_pan.Controls.Add(Me.c_cond_agg)
        Me.c_panten0_pan.Controls.Add(Me.c_cond)
        Me.c_panten0_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten0_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten0_pan.Name = "c_panten0_pan"
        Me.c_panten0_pan.Size = New System.Drawing.Size(347, 159)
        Me.c_panten0_pan.TabIndex = 8
        '
        'c_cond_svu
        '
        Me.c_cond_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cond_svu.Location = New System.Drawing.Point(165, 132)
        Me.c_cond_svu.Name = "c_cond_svu"
        Me.c_cond_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_cond_svu.TabIndex = 6
        Me.c_cond_svu.Text = "Svuota"
        Me.c_tip.SetToolTip(Me.c_cond_svu, "Svuota la condizione di carico selezionata")
        Me.c_cond_svu.UseVisualStyleBackColor = True
        '
        'c_cond_elitut
        '
        Me.c_cond_elitut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cond_elitut.Image = CType(resources.GetObject("c_cond_elitut.Image"), System.Drawing.Image)
        Me.c_cond_elitut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cond_elitut.Location = New System.Drawing.Point(246, 132)
        Me.c_cond_elitut.Name = "c_cond_elitut"
        Me.c_cond_elitut.Size = New System.Drawing.Size(95, 23)
        Me.c_cond_elitut.TabIndex = 5
        Me.c_cond_elitut.Text = "    Elimina tutte"
        Me.c_tip.SetToolTip(Me.c_cond_elitut, "Elimina tutte le condizioni di carico")
        Me.c_cond_elitut.UseVisualStyleBackColor = True
        '
        'c_cond_eli
        '
        Me.c_cond_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cond_eli.Image = CType(resources.GetObject("c_cond_eli.Image"), System.Drawing.Image)
        Me.c_cond_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cond_eli.Location = New System.Drawing.Point(84, 132)
        Me.c_cond_eli.Name = "c_cond_eli"
        Me.c_cond_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_cond_eli.TabIndex = 2
        Me.c_cond_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_cond_eli, "Elimina la condizione di carico selezionata")
        Me.c_cond_eli.UseVisualStyleBackColor = True
        '
        'c_cond_agg
        '
        Me.c_cond_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cond_agg.Image = CType(resources.GetObject("c_cond_agg.Image"), System.Drawing.Image)
        Me.c_cond_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cond_agg.Location = New System.Drawing.Point(3, 132)
        Me.c_cond_agg.Name = "c_cond_agg"
        Me.c_cond_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_cond_agg.TabIndex = 1
        Me.c_cond_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_cond_agg, "Aggiunge una nuova condizione di carico")
        Me.c_cond_agg.UseVisualStyleBackColor = True
        '
        'c_cond
        '
        Me.c_cond.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cond.AutoScroll = True
        Me.c_cond.AutoScrollMinSize = New System.Drawing.Size(336, 21)
        Me.c_cond.BackColor = System.Drawing.SystemColors.Window
        Me.c_cond.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_cond.GriBloccaIntestazione = True
        Me.c_cond.GriMostraSempreSelezione = True
        Me.c_cond.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_cond.GriTitoloColLar = 30
        Me.c_cond.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Tipo", "Tipo della condizione", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 100, 100, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_cond.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Step 1", "Step Iniziale", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_cond.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Step 2", "Step Finale", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_cond.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Descrizione", "Descrizione della condizione", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 75, 75, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_cond.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("N", "Numero di carichi", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 30, 30, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_cond.Location = New System.Drawing.Point(3, 3)
        Me.c_cond.Name = "c_cond"
        Me.c_cond.Size = New System.Drawing.Size(342, 123)
        Me.c_cond.TabIndex = 0
        '
        'c_panten1
        '
        Me.c_panten1.Controls.Add(Me.c_panten1_pan)
        Me.c_panten1.Location = New System.Drawing.Point(3, 264)
        Me.c_panten1.Name = "c_panten1"
        Me.c_panten1.PanAttivaPassoAltezza = True
        Me.c_panten1.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten1.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten1.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten1.PanTitolo = "Carichi Concentrati"
        Me.c_panten1.Size = New System.Drawing.Size(347, 150)
        Me.c_panten1.TabIndex = 2
        '
        'c_panten1_pan
        '
        Me.c_panten1_pan.Controls.Add(Me.c_car_conc_eli)
        Me.c_panten1_pan.Controls.Add(Me.c_car_conc_agg)
        Me.c_panten1_pan.Controls.Add(Me.c_car_conc)
        Me.c_panten1_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten1_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten1_pan.Name = "c_panten1_pan"
        Me.c_panten1_pan.Size = New System.Drawing.Size(347, 130)
        Me.c_panten1_pan.TabIndex = 7
        '
        'c_car_conc_eli
        '
        Me.c_car_conc_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_car_conc_eli.Image = CType(resources.GetObject("c_car_conc_eli.Image"), System.Drawing.Image)
        Me.c_car_conc_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_car_conc_eli.Location = New System.Drawing.Point(84, 103)
        Me.c_car_conc_eli.Name = "c_car_conc_eli"
        Me.c_car_conc_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_car_conc_eli.TabIndex = 2
        Me.c_car_conc_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_car_conc_eli, "Elimina il carico selezionato")
        Me.c_car_conc_eli.UseVisualStyleBackColor = True
        '
        'c_car_conc_agg
        '
        Me.c_car_conc_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_car_conc_agg.Image = CType(resources.GetObject("c_car_conc_agg.Image"), System.Drawing.Image)
        Me.c_car_conc_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_car_conc_agg.Location = New System.Drawing.Point(3, 103)
        Me.c_car_conc_agg.Name = "c_car_conc_agg"
        Me.c_car_conc_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_car_conc_agg.TabIndex = 1
        Me.c_car_conc_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_car_conc_agg, "Aggiunge un nuovo carico")
        Me.c_car_conc_agg.UseVisualStyleBackColor = True
        '
        'c_car_conc
        '
        Me.c_car_conc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_car_conc.AutoScroll = True
        Me.c_car_conc.AutoScrollMinSize = New System.Drawing.Size(331, 21)
        Me.c_car_conc.BackColor = System.Drawing.SystemColors.Window
        Me.c_car_conc.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_car_conc.GriBloccaIntestazione = True
        Me.c_car_conc.GriMostraSempreSelezione = True
        Me.c_car_conc.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_car_conc.GriTitoloColLar = 30
        Me.c_car_conc.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Q", "Intensità del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String() {}, New MideVan.UMisGrandezza("", CType(6, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_conc.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("X", "Coordinata X", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String() {}, New MideVan.UMisGrandezza("", CType(2, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_conc.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Descrizione", "Descrizione del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 75, 75, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_conc.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Cond.", "Condizione in cui è inserito il carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 75, 75, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_conc.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("I", "Indice del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 30, 30, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_conc.Location = New System.Drawing.Point(3, 3)
        Me.c_car_conc.Name = "c_car_conc"
        Me.c_car_conc.Size = New System.Drawing.Size(341, 94)
        Me.c_car_conc.TabIndex = 0
        '
        'c_panten2
        '
        Me.c_panten2.Controls.Add(Me.c_panten2_pan)
        Me.c_panten2.Location = New System.Drawing.Point(3, 420)
        Me.c_panten2.Name = "c_panten2"
        Me.c_panten2.PanAttivaPassoAltezza = True
        Me.c_panten2.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten2.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten2.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten2.PanTitolo = "Carichi Distribuiti"
        Me.c_panten2.Size = New System.Drawing.Size(347, 150)
        Me.c_panten2.TabIndex = 1
        '
        'c_panten2_pan
        '
        Me.c_panten2_pan.Controls.Add(Me.c_car_dist_eli)
        Me.c_panten2_pan.Controls.Add(Me.c_car_dist_agg)
        Me.c_panten2_pan.Controls.Add(Me.c_car_dist)
        Me.c_panten2_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten2_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten2_pan.Name = "c_panten2_pan"
        Me.c_panten2_pan.Size = New System.Drawing.Size(347, 130)
        Me.c_panten2_pan.TabIndex = 9
        '
        'c_car_dist_eli
        '
        Me.c_car_dist_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_car_dist_eli.Image = CType(resources.GetObject("c_car_dist_eli.Image"), System.Drawing.Image)
        Me.c_car_dist_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_car_dist_eli.Location = New System.Drawing.Point(84, 103)
        Me.c_car_dist_eli.Name = "c_car_dist_eli"
        Me.c_car_dist_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_car_dist_eli.TabIndex = 2
        Me.c_car_dist_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_car_dist_eli, "Elimina il carico selezionato")
        Me.c_car_dist_eli.UseVisualStyleBackColor = True
        '
        'c_car_dist_agg
        '
        Me.c_car_dist_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_car_dist_agg.Image = CType(resources.GetObject("c_car_dist_agg.Image"), System.Drawing.Image)
        Me.c_car_dist_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_car_dist_agg.Location = New System.Drawing.Point(3, 103)
        Me.c_car_dist_agg.Name = "c_car_dist_agg"
        Me.c_car_dist_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_car_dist_agg.TabIndex = 1
        Me.c_car_dist_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_car_dist_agg, "Aggiunge un nuovo carico")
        Me.c_car_dist_agg.UseVisualStyleBackColor = True
        '
        'c_car_dist
        '
        Me.c_car_dist.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_car_dist.AutoScroll = True
        Me.c_car_dist.AutoScrollMinSize = New System.Drawing.Size(291, 21)
        Me.c_car_dist.BackColor = System.Drawing.SystemColors.Window
        Me.c_car_dist.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_car_dist.GriBloccaIntestazione = True
        Me.c_car_dist.GriMostraSempreSelezione = True
        Me.c_car_dist.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_car_dist.GriTitoloColLar = 30
        Me.c_car_dist.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Q", "Intensità del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 80, 80, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String() {}, New MideVan.UMisGrandezza("", CType(8, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_dist.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Descrizione", "Descrizione del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 75, 75, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_dist.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Cond.", "Condizione in cui è inserito il carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 75, 75, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_dist.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("I", "Indice del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 30, 30, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_dist.Location = New System.Drawing.Point(3, 3)
        Me.c_car_dist.Name = "c_car_dist"
        Me.c_car_dist.Size = New System.Drawing.Size(342, 94)
        Me.c_car_dist.TabIndex = 0
        '
        'c_panten3
        '
        Me.c_panten3.Controls.Add(Me.c_panten3_pan)
        Me.c_panten3.Location = New System.Drawing.Point(3, 576)
        Me.c_panten3.Name = "c_panten3"
        Me.c_panten3.PanAttivaPassoAltezza = True
        Me.c_panten3.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten3.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten3.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten3.PanTitolo = "Carichi Trapezi"
        Me.c_panten3.Size = New System.Drawing.Size(347, 150)
        Me.c_panten3.TabIndex = 0
        '
        'c_panten3_pan
        '
        Me.c_panten3_pan.Controls.Add(Me.c_car_trap_eli)
        Me.c_panten3_pan.Controls.Add(Me.c_car_trap_agg)
        Me.c_panten3_pan.Controls.Add(Me.c_car_trap)
        Me.c_panten3_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten3_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten3_pan.Name = "c_panten3_pan"
        Me.c_panten3_pan.Size = New System.Drawing.Size(347, 130)
        Me.c_panten3_pan.TabIndex = 10
        '
        'c_car_trap_eli
        '
        Me.c_car_trap_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_car_trap_eli.Image = CType(resources.GetObject("c_car_trap_eli.Image"), System.Drawing.Image)
        Me.c_car_trap_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_car_trap_eli.Location = New System.Drawing.Point(84, 103)
        Me.c_car_trap_eli.Name = "c_car_trap_eli"
        Me.c_car_trap_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_car_trap_eli.TabIndex = 2
        Me.c_car_trap_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_car_trap_eli, "Elimina il carico selezionato")
        Me.c_car_trap_eli.UseVisualStyleBackColor = True
        '
        'c_car_trap_agg
        '
        Me.c_car_trap_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_car_trap_agg.Image = CType(resources.GetObject("c_car_trap_agg.Image"), System.Drawing.Image)
        Me.c_car_trap_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_car_trap_agg.Location = New System.Drawing.Point(3, 103)
        Me.c_car_trap_agg.Name = "c_car_trap_agg"
        Me.c_car_trap_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_car_trap_agg.TabIndex = 1
        Me.c_car_trap_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_car_trap_agg, "Aggiunge un nuovo carico")
        Me.c_car_trap_agg.UseVisualStyleBackColor = True
        '
        'c_car_trap
        '
        Me.c_car_trap.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_car_trap.AutoScroll = True
        Me.c_car_trap.AutoScrollMinSize = New System.Drawing.Size(451, 21)
        Me.c_car_trap.BackColor = System.Drawing.SystemColors.Window
        Me.c_car_trap.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_car_trap.GriBloccaIntestazione = True
        Me.c_car_trap.GriMostraSempreSelezione = True
        Me.c_car_trap.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_car_trap.GriTitoloColLar = 30
        Me.c_car_trap.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Qi", "Intensità del carico (iniziale)", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String() {}, New MideVan.UMisGrandezza("", CType(8, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_trap.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Qf", "Intensità del carico (finale)", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String() {}, New MideVan.UMisGrandezza("", CType(8, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_trap.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Xi", "Coordinata X (iniziale)", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String() {}, New MideVan.UMisGrandezza("", CType(2, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_trap.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Xf", "Coordinata X (finale)", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String() {}, New MideVan.UMisGrandezza("", CType(2, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_trap.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Descrizione", "Descrizione del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 75, 75, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_trap.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Cond.", "Condizione in cui è inserito il carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 75, 75, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_trap.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("I", "Indice del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 30, 30, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_trap.Location = New System.Drawing.Point(3, 3)
        Me.c_car_trap.Name = "c_car_trap"
        Me.c_car_trap.Size = New System.Drawing.Size(342, 94)
        Me.c_car_trap.TabIndex = 0
        '
        'c_panten4
        '
        Me.c_panten4.Controls.Add(Me.c_panten4_pan)
        Me.c_panten4.Location = New System.Drawing.Point(3, 732)
        Me.c_panten4.Name = "c_panten4"
        Me.c_panten4.PanAttivaPassoAltezza = True
        Me.c_panten4.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten4.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten4.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten4.PanTitolo = "Coppie Concentrate"
        Me.c_panten4.Size = New System.Drawing.Size(347, 150)
        Me.c_panten4.TabIndex = 1
        '
        'c_panten4_pan
        '
        Me.c_panten4_pan.Controls.Add(Me.c_car_cop_eli)
        Me.c_panten4_pan.Controls.Add(Me.c_car_cop_agg)
        Me.c_panten4_pan.Controls.Add(Me.c_car_cop)
        Me.c_panten4_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten4_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten4_pan.Name = "c_panten4_pan"
        Me.c_panten4_pan.Size = New System.Drawing.Size(347, 130)
        Me.c_panten4_pan.TabIndex = 10
        '
        'c_car_cop_eli
        '
        Me.c_car_cop_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_car_cop_eli.Image = CType(resources.GetObject("c_car_cop_eli.Image"), System.Drawing.Image)
        Me.c_car_cop_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_car_cop_eli.Location = New System.Drawing.Point(84, 103)
        Me.c_car_cop_eli.Name = "c_car_cop_eli"
        Me.c_car_cop_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_car_cop_eli.TabIndex = 2
        Me.c_car_cop_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_car_cop_eli, "Elimina il carico selezionato")
        Me.c_car_cop_eli.UseVisualStyleBackColor = True
        '
        'c_car_cop_agg
        '
        Me.c_car_cop_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_car_cop_agg.Image = CType(resources.GetObject("c_car_cop_agg.Image"), System.Drawing.Image)
        Me.c_car_cop_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_car_cop_agg.Location = New System.Drawing.Point(3, 103)
        Me.c_car_cop_agg.Name = "c_car_cop_agg"
        Me.c_car_cop_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_car_cop_agg.TabIndex = 1
        Me.c_car_cop_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_car_cop_agg, "Aggiunge un nuovo carico")
        Me.c_car_cop_agg.UseVisualStyleBackColor = True
        '
        'c_car_cop
        '
        Me.c_car_cop.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_car_cop.AutoScroll = True
        Me.c_car_cop.AutoScrollMinSize = New System.Drawing.Size(331, 21)
        Me.c_car_cop.BackColor = System.Drawing.SystemColors.Window
        Me.c_car_cop.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_car_cop.GriBloccaIntestazione = True
        Me.c_car_cop.GriMostraSempreSelezione = True
        Me.c_car_cop.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_car_cop.GriTitoloColLar = 30
        Me.c_car_cop.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("C", "Valore della coppia concentrata", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String() {}, New MideVan.UMisGrandezza("", CType(7, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_cop.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("X", "Coordinata X", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String() {}, New MideVan.UMisGrandezza("", CType(2, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_cop.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Descrizione", "Descrizione del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 75, 75, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_cop.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Cond.", "Condizione in cui è inserito il carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 75, 75, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_cop.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("I", "Indice del carico", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 30, 30, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String() {}, New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R), 0, New MideVan.UMis.OpzTestoNumero(CType(4, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0), New MideVan.CtrGriStringhe.OpzDecimale(0, New Decimal(New Integer() {-2147483648, 0, 0, -2147483648}), New Decimal(New Integer() {2147483647, 0, 0, 0}), New Decimal(New Integer() {1, 0, 0, 0}))))
        Me.c_car_cop.Location = New System.Drawing.Point(3, 3)
        Me.c_car_cop.Name = "c_car_cop"
        Me.c_car_cop.Size = New System.Drawing.Size(342, 94)
        Me.c_car_cop.TabIndex = 0
        '
        'c_menu
        '
        Me.c_menu.Dock = System.Windows.Forms.DockStyle.None
        Me.c_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru, Me.m_car})
        Me.c_menu.Location = New System.Drawing.Point(0, 0)
        Me.c_menu.Name = "c_menu"
        Me.c_menu.Size = New System.Drawing.Size(992, 24)
        Me.c_menu.TabIndex = 3
        Me.c_menu.Text = "MenuStrip1"
        '
        'm_stru
        '
        Me.m_stru.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru_calcola, Me.m_stru_wizcond, Me.ToolStripSeparator6, Me.m_stru_cmdannult, Me.m_stru_cmdanntut, Me.ToolStripSeparator7, Me.m_stru_esci})
        Me.m_stru.Name = "m_stru"
        Me.m_stru.Size = New System.Drawing.Size(65, 20)
        Me.m_stru.Text = "Strumenti"
        '
        'm_stru_calcola
        '
        Me.m_stru_calcola.Image = CType(resources.GetObject("m_stru_calcola.Image"), System.Drawing.Image)
        Me.m_stru_calcola.Name = "m_stru_calcola"
        Me.m_stru_calcola.Size = New System.Drawing.Size(166, 22)
        Me.m_stru_calcola.Text = "Calcola"
        '
        'm_stru_wizcond
        '
        Me.m_stru_wizcond.Image = CType(resources.GetObject("m_stru_wizcond.Image"), System.Drawing.Image)
        Me.m_stru_wizcond.Name = "m_stru_wizcond"
        Me.m_stru_wizcond.Size = New System.Drawing.Size(166, 22)
        Me.m_stru_wizcond.Text = "Macro"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(163, 6)
        '
        'm_stru_cmdannult
        '
        Me.m_stru_cmdannult.Image = CType(resources.GetObject("m_stru_cmdannult.Image"), System.Drawing.Image)
        Me.m_stru_cmdannult.Name = "m_stru_cmdannult"
        Me.m_stru_cmdannult.Size = New System.Drawing.Size(166, 22)
        Me.m_stru_cmdannult.Text = "Interrompi ultimo"
        '
        'm_stru_cmdanntut
        '
        Me.m_stru_cmdanntut.Image = CType(resources.GetObject("m_stru_cmdanntut.Image"), System.Drawing.Image)
        Me.m_stru_cmdanntut.Name = "m_stru_cmdanntut"
        Me.m_stru_cmdanntut.Size = New System.Drawing.Size(166, 22)
        Me.m_stru_cmdanntut.Text = "Interrompi tutti"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(163, 6)
        '
        'm_stru_esci
        '
        Me.m_stru_esci.Image = CType(resources.GetObject("m_stru_esci.Image"), System.Drawing.Image)
        Me.m_stru_esci.Name = "m_stru_esci"
        Me.m_stru_esci.Size = New System.Drawing.Size(166, 22)
        Me.m_stru_esci.Text = "Esci"
        '
        'm_car
        '
        Me.m_car.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_car_aggconc, Me.m_car_aggdist, Me.m_car_aggtrap, Me.m_car_aggcopp})
        Me.m_car.Name = "m_car"
        Me.m_car.Size = New System.Drawing.Size(51, 20)
        Me.m_car.Text = "Carichi"
        '
        'm_car_aggconc
        '
        Me.m_car_aggconc.Image = CType(resources.GetObject("m_car_aggconc.Image"), System.Drawing.Image)
        Me.m_car_aggconc.Name = "m_car_aggconc"
        Me.m_car_aggconc.Size = New System.Drawing.Size(187, 22)
        Me.m_car_aggconc.Text = "Aggiungi concentrato"
        '
        'm_car_aggdist
        '
        Me.m_car_aggdist.Image = CType(resources.GetObject("m_car_aggdist.Image"), System.Drawing.Image)
        Me.m_car_aggdist.Name = "m_car_aggdist"
        Me.m_car_aggdist.Size = New System.Drawing.Size(187, 22)
        Me.m_car_aggdist.Text = "Aggiungi distribuito"
        '
        'm_car_aggtrap
        '
        Me.m_car_aggtrap.Image = CType(resources.GetObject("m_car_aggtrap.Image"), System.Drawing.Image)
        Me.m_car_aggtrap.Name = "m_car_aggtrap"
        Me.m_car_aggtrap.Size = New System.Drawing.Size(187, 22)
        Me.m_car_aggtrap.Text = "Aggiungi trapezio"
        '
        'm_car_aggcopp
        '
        Me.m_car_aggcopp.Enabled = False
        Me.m_car_aggcopp.Image = CType(resources.GetObject("m_car_aggcopp.Image"), System.Drawing.Image)
        Me.m_car_aggcopp.Name = "m_car_aggcopp"
        Me.m_car_aggcopp.Size = New System.Drawing.Size(187, 22)
        Me.m_car_aggcopp.Text = "Aggiungi coppia"
        '
        'c_tool
        '
        Me.c_tool.Dock = System.Windows.Forms.DockStyle.None
        Me.c_tool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_car_conc, Me.c_tool_car_dist, Me.c_tool_car_trap, Me.c_tool_car_copp, Me.ToolStripSeparator4, Me.c_tool_wizcond, Me.ToolStripSeparator1, Me.c_tool_calcola, Me.ToolStripSeparator5, Me.c_tool_esci})
        Me.c_tool.Location = New System.Drawing.Point(3, 24)
        Me.c_tool.Name = "c_tool"
        Me.c_tool.Size = New System.Drawing.Size(222, 25)
        Me.c_tool.TabIndex = 0
        '
        'c_tool_car_conc
        '
        Me.c_tool_car_conc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_car_conc.Image = CType(resources.GetObject("c_tool_car_conc.Image"), System.Drawing.Image)
        Me.c_tool_car_conc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_car_conc.Name = "c_tool_car_conc"
        Me.c_tool_car_conc.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_car_conc.Text = "Inserisci Carico Concentrato"
        '
        'c_tool_car_dist
        '
        Me.c_tool_car_dist.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_car_dist.Image = CType(resources.GetObject("c_tool_car_dist.Image"), System.Drawing.Image)
        Me.c_tool_car_dist.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_car_dist.Name = "c_tool_car_dist"
        Me.c_tool_car_dist.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_car_dist.Text = "Inserisci Carico Distribuito"
        '
        'c_tool_car_trap
        '
        Me.c_tool_car_trap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_car_trap.Image = CType(resources.GetObject("c_tool_car_trap.Image"), System.Drawing.Image)
        Me.c_tool_car_trap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_car_trap.Name = "c_tool_car_trap"
        Me.c_tool_car_trap.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_car_trap.Text = "Inserisci Carico Trapezio"
        '
        'c_tool_car_copp
        '
        Me.c_tool_car_copp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_car_copp.Image = CType(resources.GetObject("c_tool_car_copp.Image"), System.Drawing.Image)
        Me.c_tool_car_copp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_car_copp.Name = "c_tool_car_copp"
        Me.c_tool_car_copp.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_car_copp.Text = "Inserisci Coppia Concentrata"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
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
        Me.c_tool_inp.Size = New System.Drawing.Size(257, 25)
        Me.c_tool_inp.TabIndex = 2
        '
        'c_tool_inp_lab
        '
        Me.c_tool_inp_lab.Name = "c_tool_inp_lab"
        Me.c_tool_inp_lab.Size = New System.Drawing.Size(123, 22)
        Me.c_tool_inp_lab.Text = "Nessun comando attivo."
        '
        'c_tool_inp_txt
        '
        Me.c_tool_inp_txt.Name = "c_tool_inp_txt"
        Me.c_tool_inp_txt.Size = New System.Drawing.Size(120, 25)
        '
        'c_cmd_coda
        '
        Me.c_cmd_coda.NumeroMax = 2
        '
        'FormModuloCalcolo
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(992, 813)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.KeyPreview = True
        Me.Name = "FormModuloCalcolo"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Condizioni di carico"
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
        Me.c_splcon0.ResumeLayout(False)
        Me.c_splcon1.Panel1.ResumeLayout(False)
        Me.c_splcon1.Panel2.ResumeLayout(False)
        Me.c_splcon1.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_cmcad.ResumeLayout(False)
        Me.c_pancol0.ResumeLayout(False)
        Me.CtrPanTendina1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.c_panten0.ResumeLayout(False)
        Me.c_panten0_pan.ResumeLayout(False)
        Me.c_panten1.ResumeLayout(False)
        Me.c_panten1_pan.ResumeLayout(False)
        Me.c_panten2.ResumeLayout(False)
        Me.c_panten2_pan.ResumeLayout(False)
        Me.c_panten3.ResumeLayout(False)
        Me.c_panten3_pan.ResumeLayout(False)
        Me.c_panten4.ResumeLayout(False)
        Me.c_panten4_pan.ResumeLayout(False)
        Me.c_menu.ResumeLayout(False)
        Me.c_menu.PerformLayout()
        Me.c_tool.ResumeLayout(False)
        Me.c_tool.PerformLayout()
        Me.c_tool_inp.ResumeLayout(False)
        Me.c_tool_inp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
