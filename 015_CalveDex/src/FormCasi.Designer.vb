<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormCasi
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormCasi))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.c_status = New System.Windows.Forms.StatusStrip
        Me.c_status_txt = New System.Windows.Forms.ToolStripStatusLabel
        Me.c_status_xy = New System.Windows.Forms.ToolStripStatusLabel
        Me.c_splcon0 = New System.Windows.Forms.SplitContainer
        Me.c_splcon1 = New System.Windows.Forms.SplitContainer
        Me.c_cad = New MideVan.CtrMiniCad
        Me.c_cmcad = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcad_ott = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcad_rid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcad_zoomin = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcad_zoomout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcad_tra = New System.Windows.Forms.ToolStripMenuItem
        Me.c_bar = New MideVan.CtrGriBarre
        Me.c_pancol0 = New MideVan.CtrPanColonna
        Me.c_panten0 = New MideVan.CtrPanTendina
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.c_rb_step = New System.Windows.Forms.RadioButton
        Me.c_step_suc = New System.Windows.Forms.Button
        Me.c_step = New System.Windows.Forms.ComboBox
        Me.c_step_pre = New System.Windows.Forms.Button
        Me.c_rb_cas = New System.Windows.Forms.RadioButton
        Me.c_vis_vinc = New System.Windows.Forms.CheckBox
        Me.c_vis_prog = New System.Windows.Forms.CheckBox
        Me.c_caso_suc = New System.Windows.Forms.Button
        Me.c_caso = New System.Windows.Forms.ComboBox
        Me.c_caso_pre = New System.Windows.Forms.Button
        Me.c_panten1 = New MideVan.CtrPanTendina
        Me.c_panten0_pan = New System.Windows.Forms.Panel
        Me.c_cas_eliult = New System.Windows.Forms.Button
        Me.c_cas_elitut = New System.Windows.Forms.Button
        Me.c_cas_eli = New System.Windows.Forms.Button
        Me.c_cas_agg = New System.Windows.Forms.Button
        Me.c_cas = New MideVan.CtrGriStringhe
        Me.c_panten2 = New MideVan.CtrPanTendina
        Me.c_panten1_pan = New System.Windows.Forms.Panel
        Me.c_cond_svu = New System.Windows.Forms.Button
        Me.c_cond_cas = New System.Windows.Forms.Label
        Me.c_cond_eli = New System.Windows.Forms.Button
        Me.c_cond_agg = New System.Windows.Forms.Button
        Me.c_cond = New MideVan.CtrGriStringhe
        Me.c_menu = New System.Windows.Forms.MenuStrip
        Me.m_stru = New System.Windows.Forms.ToolStripMenuItem
        Me.m_stru_calcola = New System.Windows.Forms.ToolStripMenuItem
        Me.m_stru_wizcasi = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.m_stru_cmdannult = New System.Windows.Forms.ToolStripMenuItem
        Me.m_stru_cmdanntut = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.m_stru_esci = New System.Windows.Forms.ToolStripMenuItem
        Me.c_tool = New System.Windows.Forms.ToolStrip
        Me.c_tool_wizcasi = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.c_tool_calcola = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.c_tool_esci = New System.Windows.Forms.ToolStripButton
        Me.c_tool_inp = New System.Windows.Forms.ToolStrip
        Me.c_tool_inp_lab = New System.Windows.Forms.ToolStripLabel
        Me.c_tool_inp_txt = New System.Windows.Forms.ToolStripTextBox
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
        Me.c_panten0.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.c_panten1.SuspendLayout()
        Me.c_panten0_pan.SuspendLayout()
        Me.c_panten2.SuspendLayout()
        Me.c_panten1_pan.SuspendLayout()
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
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(992, 695)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(992, 766)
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
        Me.c_splcon0.Panel1.Controls.Add(Me.c_splcon1)
        '
        'c_splcon0.Panel2
        '
        Me.c_splcon0.Panel2.AutoScroll = True
        Me.c_splcon0.Panel2.Controls.Add(Me.c_pancol0)
        Me.c_splcon0.Size = New System.Drawing.Size(992, 695)
        Me.c_splcon0.SplitterDistance = 670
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
        Me.c_splcon1.Size = New System.Drawing.Size(670, 695)
        Me.c_splcon1.SplitterDistance = 546
        Me.c_splcon1.TabIndex = 1
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.ContextMenuStrip = Me.c_cmcad
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 0)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(670, 546)
        Me.c_cad.TabIndex = 0
        '
        'c_cmcad
        '
        Me.c_cmcad.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_cmcad_ott, Me.c_cmcad_rid, Me.ToolStripSeparator2, Me.c_cmcad_zoomin, Me.c_cmcad_zoomout, Me.ToolStripSeparator1, Me.c_cmcad_tra})
        Me.c_cmcad.Name = "m_cm"
        Me.c_cmcad.Size = New System.Drawing.Size(173, 148)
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
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(169, 6)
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
        Me.c_bar.AutoScrollMinSize = New System.Drawing.Size(669, 144)
        Me.c_bar.BackColor = System.Drawing.SystemColors.Window
        Me.c_bar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_bar.GriAdattamento = MideVan.CtrGriBarre.GriTipoAdattamento.Ottimizzato
        Me.c_bar.GriLarghezzaIntestazione = 20
        Me.c_bar.Location = New System.Drawing.Point(0, 0)
        Me.c_bar.Name = "c_bar"
        Me.c_bar.Size = New System.Drawing.Size(670, 145)
        Me.c_bar.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_bar, "Rappresentazione degli step in cui sono presenti i casi definiti. Ad ogni caso è " & _
                "associato un diverso colore.")
        '
        'c_pancol0
        '
        Me.c_pancol0.AutoSize = True
        Me.c_pancol0.Controls.Add(Me.c_panten0)
        Me.c_pancol0.Controls.Add(Me.c_panten1)
        Me.c_pancol0.Controls.Add(Me.c_panten2)
        Me.c_pancol0.Location = New System.Drawing.Point(3, 3)
        Me.c_pancol0.Name = "c_pancol0"
        Me.c_pancol0.Size = New System.Drawing.Size(312, 538)
        Me.c_pancol0.TabIndex = 1
        '
        'c_panten0
        '
        Me.c_panten0.Controls.Add(Me.Panel1)
        Me.c_panten0.Location = New System.Drawing.Point(3, 3)
        Me.c_panten0.Name = "c_panten0"
        Me.c_panten0.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten0.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten0.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten0.PanTitolo = "Visualizzazione"
        Me.c_panten0.Size = New System.Drawing.Size(306, 93)
        Me.c_panten0.TabIndex = 4
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.c_rb_step)
        Me.Panel1.Controls.Add(Me.c_step_suc)
        Me.Panel1.Controls.Add(Me.c_step)
        Me.Panel1.Controls.Add(Me.c_step_pre)
        Me.Panel1.Controls.Add(Me.c_rb_cas)
        Me.Panel1.Controls.Add(Me.c_vis_vinc)
        Me.Panel1.Controls.Add(Me.c_vis_prog)
        Me.Panel1.Controls.Add(Me.c_caso_suc)
        Me.Panel1.Controls.Add(Me.c_caso)
        Me.Panel1.Controls.Add(Me.c_caso_pre)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 20)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(306, 73)
        Me.Panel1.TabIndex = 3
        '
        'c_rb_step
        '
        Me.c_rb_step.AutoSize = True
        Me.c_rb_step.Checked = True
        Me.c_rb_step.Location = New System.Drawing.Point(6, 29)
        Me.c_rb_step.Name = "c_rb_step"
        Me.c_rb_step.Size = New System.Drawing.Size(14, 13)
        Me.c_rb_step.TabIndex = 12
        Me.c_rb_step.TabStop = True
        Me.c_tip.SetToolTip(Me.c_rb_step, "Visualizza contemporaneamente tutti casi dello step selezionato")
        Me.c_rb_step.UseVisualStyleBackColor = True
        '
        'c_step_suc
        '
        Me.c_step_suc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_step_suc.Enabled = False
        Me.c_step_suc.Image = CType(resources.GetObject("c_step_suc.Image"), System.Drawing.Image)
        Me.c_step_suc.Location = New System.Drawing.Point(282, 25)
        Me.c_step_suc.Name = "c_step_suc"
        Me.c_step_suc.Size = New System.Drawing.Size(21, 21)
        Me.c_step_suc.TabIndex = 11
        Me.c_tip.SetToolTip(Me.c_step_suc, "Passa allo step successivo")
        Me.c_step_suc.UseVisualStyleBackColor = True
        '
        'c_step
        '
        Me.c_step.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_step.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_step.Enabled = False
        Me.c_step.FormattingEnabled = True
        Me.c_step.Location = New System.Drawing.Point(26, 26)
        Me.c_step.Name = "c_step"
        Me.c_step.Size = New System.Drawing.Size(223, 21)
        Me.c_step.TabIndex = 9
        Me.c_tip.SetToolTip(Me.c_step, "Elenco degli step per cui visualizzare i casi")
        '
        'c_step_pre
        '
        Me.c_step_pre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_step_pre.Enabled = False
        Me.c_step_pre.Image = CType(resources.GetObject("c_step_pre.Image"), System.Drawing.Image)
        Me.c_step_pre.Location = New System.Drawing.Point(255, 25)
        Me.c_step_pre.Name = "c_step_pre"
        Me.c_step_pre.Size = New System.Drawing.Size(21, 21)
        Me.c_step_pre.TabIndex = 10
        Me.c_tip.SetToolTip(Me.c_step_pre, "Passa allo step precedente")
        Me.c_step_pre.UseVisualStyleBackColor = True
        '
        'c_rb_cas
        '
        Me.c_rb_cas.AutoSize = True
        Me.c_rb_cas.Location = New System.Drawing.Point(6, 6)
        Me.c_rb_cas.Name = "c_rb_cas"
        Me.c_rb_cas.Size = New System.Drawing.Size(14, 13)
        Me.c_rb_cas.TabIndex = 8
        Me.c_tip.SetToolTip(Me.c_rb_cas, "Visualizza tutti i casi definiti, in successione, secondo il loro indice")
        Me.c_rb_cas.UseVisualStyleBackColor = True
        '
        'c_vis_vinc
        '
        Me.c_vis_vinc.AutoSize = True
        Me.c_vis_vinc.Checked = True
        Me.c_vis_vinc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_vis_vinc.Location = New System.Drawing.Point(120, 52)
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
        Me.c_vis_prog.Location = New System.Drawing.Point(6, 53)
        Me.c_vis_prog.Name = "c_vis_prog"
        Me.c_vis_prog.Size = New System.Drawing.Size(81, 17)
        Me.c_vis_prog.TabIndex = 6
        Me.c_vis_prog.Text = "Progressive"
        Me.c_tip.SetToolTip(Me.c_vis_prog, "Visualizza le progressive nei diagrammi")
        Me.c_vis_prog.UseVisualStyleBackColor = True
        '
        'c_caso_suc
        '
        Me.c_caso_suc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_caso_suc.Image = CType(resources.GetObject("c_caso_suc.Image"), System.Drawing.Image)
        Me.c_caso_suc.Location = New System.Drawing.Point(282, 2)
        Me.c_caso_suc.Name = "c_caso_suc"
        Me.c_caso_suc.Size = New System.Drawing.Size(21, 21)
        Me.c_caso_suc.TabIndex = 5
        Me.c_tip.SetToolTip(Me.c_caso_suc, "Visualizza il caso successivo")
        Me.c_caso_suc.UseVisualStyleBackColor = True
        '
        'c_caso
        '
        Me.c_caso.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_caso.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_caso.FormattingEnabled = True
        Me.c_caso.Location = New System.Drawing.Point(26, 3)
        Me.c_caso.Name = "c_caso"
        Me.c_caso.Size = New System.Drawing.Size(223, 21)
        Me.c_caso.TabIndex = 3
        Me.c_tip.SetToolTip(Me.c_caso, "Elenco dei casi definiti")
        '
        'c_caso_pre
        '
        Me.c_caso_pre.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_caso_pre.Image = CType(resources.GetObject("c_caso_pre.Image"), System.Drawing.Image)
        Me.c_caso_pre.Location = New System.Drawing.Point(255, 2)
        Me.c_caso_pre.Name = "c_caso_pre"
        Me.c_caso_pre.Size = New System.Drawing.Size(21, 21)
        Me.c_caso_pre.TabIndex = 4
        Me.c_tip.SetToolTip(Me.c_caso_pre, "Visualizza il caso precedente")
        Me.c_caso_pre.UseVisualStyleBackColor = True
        '
        'c_panten1
        '
        Me.c_panten1.Controls.Add(Me.c_panten0_pan)
        Me.c_panten1.Location = New System.Drawing.Point(3, 102)
        Me.c_panten1.Name = "c_panten1"
        Me.c_panten1.PanAttivaPassoAltezza = True
        Me.c_panten1.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten1.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten1.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten1.PanTitolo = "Casi di carico"
        Me.c_panten1.Size = New System.Drawing.Size(306, 207)
        Me.c_panten1.TabIndex = 3
        '
        'c_panten0_pan
        '
        Me.c_panten0_pan.Controls.Add(Me.c_cas_eliult)
        Me.c_panten0_pan.Controls.Add(Me.c_cas_elitut)
        Me.c_panten0_pan.Controls.Add(Me.c_cas_eli)
        Me.c_panten0_pan.Controls.Add(Me.c_cas_agg)
        Me.c_panten0_pan.Controls.Add(Me.c_cas)
        Me.c_panten0_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten0_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten0_pan.Name = "c_panten0_pan"
        Me.c_panten0_pan.Size = New System.Drawing.Size(306, 187)
        Me.c_panten0_pan.TabIndex = 8
        '
        'c_cas_eliult
        '
        Me.c_cas_eliult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_eliult.Image = CType(resources.GetObject("c_cas_eliult.Image"), System.Drawing.Image)
        Me.c_cas_eliult.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_eliult.Location = New System.Drawing.Point(231, 160)
        Me.c_cas_eliult.Name = "c_cas_eliult"
        Me.c_cas_eliult.Size = New System.Drawing.Size(60, 23)
        Me.c_cas_eliult.TabIndex = 6
        Me.c_cas_eliult.Text = "    Ultimo"
        Me.c_tip.SetToolTip(Me.c_cas_eliult, "Elimina tutti i casi di carico")
        Me.c_cas_eliult.UseVisualStyleBackColor = True
        '
        'c_cas_elitut
        '
        Me.c_cas_elitut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_elitut.Image = CType(resources.GetObject("c_cas_elitut.Image"), System.Drawing.Image)
        Me.c_cas_elitut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_elitut.Location = New System.Drawing.Point(165, 160)
        Me.c_cas_elitut.Name = "c_cas_elitut"
        Me.c_cas_elitut.Size = New System.Drawing.Size(60, 23)
        Me.c_cas_elitut.TabIndex = 5
        Me.c_cas_elitut.Text = "    Tutti"
        Me.c_tip.SetToolTip(Me.c_cas_elitut, "Elimina tutti i casi di carico")
        Me.c_cas_elitut.UseVisualStyleBackColor = True
        '
        'c_cas_eli
        '
        Me.c_cas_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_eli.Image = CType(resources.GetObject("c_cas_eli.Image"), System.Drawing.Image)
        Me.c_cas_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_eli.Location = New System.Drawing.Point(84, 160)
        Me.c_cas_eli.Name = "c_cas_eli"
        Me.c_cas_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_cas_eli.TabIndex = 2
        Me.c_cas_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_cas_eli, "Elimina il caso di carico selezionato")
        Me.c_cas_eli.UseVisualStyleBackColor = True
        '
        'c_cas_agg
        '
        Me.c_cas_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cas_agg.Image = CType(resources.GetObject("c_cas_agg.Image"), System.Drawing.Image)
        Me.c_cas_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cas_agg.Location = New System.Drawing.Point(3, 160)
        Me.c_cas_agg.Name = "c_cas_agg"
        Me.c_cas_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_cas_agg.TabIndex = 1
        Me.c_cas_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_cas_agg, "Aggiungi un nuovo caso di carico")
        Me.c_cas_agg.UseVisualStyleBackColor = True
        '
        'c_cas
        '
        Me.c_cas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cas.AutoScroll = True
        Me.c_cas.AutoScrollMinSize = New System.Drawing.Size(281, 21)
        Me.c_cas.BackColor = System.Drawing.SystemColors.Window
        Me.c_cas.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_cas.GriBloccaIntestazione = True
        Me.c_cas.GriMostraSempreSelezione = True
        Me.c_cas.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_cas.GriTitoloColLar = 30
        Me.c_cas.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Tipo", "Tipo della condizione", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 100, 100, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)))
        Me.c_cas.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Step", "Step di applicazione", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)))
        Me.c_cas.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Descrizione", "Descrizione della condizione", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 100, 100, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)))
        Me.c_cas.Location = New System.Drawing.Point(3, 3)
        Me.c_cas.Name = "c_cas"
        Me.c_cas.Size = New System.Drawing.Size(301, 152)
        Me.c_cas.TabIndex = 0
        '
        'c_panten2
        '
        Me.c_panten2.Controls.Add(Me.c_panten1_pan)
        Me.c_panten2.Location = New System.Drawing.Point(3, 315)
        Me.c_panten2.Name = "c_panten2"
        Me.c_panten2.PanAttivaPassoAltezza = True
        Me.c_panten2.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten2.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten2.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten2.PanTitolo = "Condizioni e Coefficienti"
        Me.c_panten2.Size = New System.Drawing.Size(306, 220)
        Me.c_panten2.TabIndex = 2
        '
        'c_panten1_pan
        '
        Me.c_panten1_pan.Controls.Add(Me.c_cond_svu)
        Me.c_panten1_pan.Controls.Add(Me.c_cond_cas)
        Me.c_panten1_pan.Controls.Add(Me.c_cond_eli)
        Me.c_panten1_pan.Controls.Add(Me.c_cond_agg)
        Me.c_panten1_pan.Controls.Add(Me.c_cond)
        Me.c_panten1_pan.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panten1_pan.Location = New System.Drawing.Point(0, 20)
        Me.c_panten1_pan.Name = "c_panten1_pan"
        Me.c_panten1_pan.Size = New System.Drawing.Size(306, 200)
        Me.c_panten1_pan.TabIndex = 7
        '
        'c_cond_svu
        '
        Me.c_cond_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cond_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cond_svu.Location = New System.Drawing.Point(165, 173)
        Me.c_cond_svu.Name = "c_cond_svu"
        Me.c_cond_svu.Size = New System.Drawing.Size(82, 23)
        Me.c_cond_svu.TabIndex = 4
        Me.c_cond_svu.Text = "Svuota Caso"
        Me.c_tip.SetToolTip(Me.c_cond_svu, "Elimina tutte le condizioni dal caso di carico selezionato")
        Me.c_cond_svu.UseVisualStyleBackColor = True
        '
        'c_cond_cas
        '
        Me.c_cond_cas.AutoSize = True
        Me.c_cond_cas.Location = New System.Drawing.Point(3, 5)
        Me.c_cond_cas.Name = "c_cond_cas"
        Me.c_cond_cas.Size = New System.Drawing.Size(137, 13)
        Me.c_cond_cas.TabIndex = 3
        Me.c_cond_cas.Text = "Caso Selezionato: Nessuno"
        '
        'c_cond_eli
        '
        Me.c_cond_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cond_eli.Image = CType(resources.GetObject("c_cond_eli.Image"), System.Drawing.Image)
        Me.c_cond_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cond_eli.Location = New System.Drawing.Point(84, 173)
        Me.c_cond_eli.Name = "c_cond_eli"
        Me.c_cond_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_cond_eli.TabIndex = 2
        Me.c_cond_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_cond_eli, "Elimina la condizione di carico selezionata dal caso di carico")
        Me.c_cond_eli.UseVisualStyleBackColor = True
        '
        'c_cond_agg
        '
        Me.c_cond_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cond_agg.Image = CType(resources.GetObject("c_cond_agg.Image"), System.Drawing.Image)
        Me.c_cond_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cond_agg.Location = New System.Drawing.Point(3, 173)
        Me.c_cond_agg.Name = "c_cond_agg"
        Me.c_cond_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_cond_agg.TabIndex = 1
        Me.c_cond_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_cond_agg, "Aggiunge una nuova condizione di carico al caso selezionato")
        Me.c_cond_agg.UseVisualStyleBackColor = True
        '
        'c_cond
        '
        Me.c_cond.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cond.AutoScroll = True
        Me.c_cond.AutoScrollMinSize = New System.Drawing.Size(281, 21)
        Me.c_cond.BackColor = System.Drawing.SystemColors.Window
        Me.c_cond.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_cond.GriBloccaIntestazione = True
        Me.c_cond.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_cond.GriTitoloColLar = 30
        Me.c_cond.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Coef.", "Coefficiente della condizione", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 100, 100, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)))
        Me.c_cond.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Condizione", "Nome della Condizione", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 150, 150, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0!), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)))
        Me.c_cond.Location = New System.Drawing.Point(3, 24)
        Me.c_cond.Name = "c_cond"
        Me.c_cond.Size = New System.Drawing.Size(300, 143)
        Me.c_cond.TabIndex = 0
        '
        'c_menu
        '
        Me.c_menu.Dock = System.Windows.Forms.DockStyle.None
        Me.c_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru})
        Me.c_menu.Location = New System.Drawing.Point(0, 0)
        Me.c_menu.Name = "c_menu"
        Me.c_menu.Size = New System.Drawing.Size(992, 24)
        Me.c_menu.TabIndex = 2
        Me.c_menu.Text = "MenuStrip1"
        '
        'm_stru
        '
        Me.m_stru.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru_calcola, Me.m_stru_wizcasi, Me.ToolStripSeparator6, Me.m_stru_cmdannult, Me.m_stru_cmdanntut, Me.ToolStripSeparator5, Me.m_stru_esci})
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
        'm_stru_wizcasi
        '
        Me.m_stru_wizcasi.Image = CType(resources.GetObject("m_stru_wizcasi.Image"), System.Drawing.Image)
        Me.m_stru_wizcasi.Name = "m_stru_wizcasi"
        Me.m_stru_wizcasi.Size = New System.Drawing.Size(166, 22)
        Me.m_stru_wizcasi.Text = "Macro"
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
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(163, 6)
        '
        'm_stru_esci
        '
        Me.m_stru_esci.Image = CType(resources.GetObject("m_stru_esci.Image"), System.Drawing.Image)
        Me.m_stru_esci.Name = "m_stru_esci"
        Me.m_stru_esci.Size = New System.Drawing.Size(166, 22)
        Me.m_stru_esci.Text = "Esci"
        '
        'c_tool
        '
        Me.c_tool.Dock = System.Windows.Forms.DockStyle.None
        Me.c_tool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_wizcasi, Me.ToolStripSeparator3, Me.c_tool_calcola, Me.ToolStripSeparator4, Me.c_tool_esci})
        Me.c_tool.Location = New System.Drawing.Point(3, 24)
        Me.c_tool.Name = "c_tool"
        Me.c_tool.Size = New System.Drawing.Size(93, 25)
        Me.c_tool.TabIndex = 1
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
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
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
        Me.c_tool_inp.Location = New System.Drawing.Point(96, 24)
        Me.c_tool_inp.Name = "c_tool_inp"
        Me.c_tool_inp.Size = New System.Drawing.Size(237, 25)
        Me.c_tool_inp.TabIndex = 0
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
        Me.c_tool_inp_txt.Size = New System.Drawing.Size(100, 25)
        '
        'c_cmd_coda
        '
        Me.c_cmd_coda.NumeroMax = 2
        '
        'FormCasi
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(992, 766)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.c_menu
        Me.Name = "FormCasi"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Casi di Carico"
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
        Me.c_panten0.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.c_panten1.ResumeLayout(False)
        Me.c_panten0_pan.ResumeLayout(False)
        Me.c_panten2.ResumeLayout(False)
        Me.c_panten1_pan.ResumeLayout(False)
        Me.c_panten1_pan.PerformLayout()
        Me.c_menu.ResumeLayout(False)
        Me.c_menu.PerformLayout()
        Me.c_tool.ResumeLayout(False)
        Me.c_tool.PerformLayout()
        Me.c_tool_inp.ResumeLayout(False)
        Me.c_tool_inp.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents c_splcon0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_splcon1 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_cad As MideVan.CtrMiniCad
    Friend WithEvents c_bar As MideVan.CtrGriBarre
    Friend WithEvents c_pancol0 As MideVan.CtrPanColonna
    Friend WithEvents c_panten0 As MideVan.CtrPanTendina
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents c_vis_vinc As System.Windows.Forms.CheckBox
    Friend WithEvents c_vis_prog As System.Windows.Forms.CheckBox
    Friend WithEvents c_caso_suc As System.Windows.Forms.Button
    Friend WithEvents c_caso As System.Windows.Forms.ComboBox
    Friend WithEvents c_caso_pre As System.Windows.Forms.Button
    Friend WithEvents c_panten1 As MideVan.CtrPanTendina
    Friend WithEvents c_panten0_pan As System.Windows.Forms.Panel
    Friend WithEvents c_cas_eli As System.Windows.Forms.Button
    Friend WithEvents c_cas_agg As System.Windows.Forms.Button
    Friend WithEvents c_cas As MideVan.CtrGriStringhe
    Friend WithEvents c_panten2 As MideVan.CtrPanTendina
    Friend WithEvents c_panten1_pan As System.Windows.Forms.Panel
    Friend WithEvents c_cond_eli As System.Windows.Forms.Button
    Friend WithEvents c_cond_agg As System.Windows.Forms.Button
    Friend WithEvents c_cond As MideVan.CtrGriStringhe
    Friend WithEvents c_tool_calcola As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_cond_cas As System.Windows.Forms.Label
    Friend WithEvents c_cond_svu As System.Windows.Forms.Button
    Friend WithEvents c_cas_elitut As System.Windows.Forms.Button
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_rb_step As System.Windows.Forms.RadioButton
    Friend WithEvents c_step_suc As System.Windows.Forms.Button
    Friend WithEvents c_step As System.Windows.Forms.ComboBox
    Friend WithEvents c_step_pre As System.Windows.Forms.Button
    Friend WithEvents c_rb_cas As System.Windows.Forms.RadioButton
    Friend WithEvents c_cmd_coda As MideVan.AppCodaComandi
    Friend WithEvents c_cmcad As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents c_cmcad_ott As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcad_zoomin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcad_zoomout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcad_tra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_tool_inp_lab As System.Windows.Forms.ToolStripLabel
    Friend WithEvents c_tool_inp_txt As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents c_tool_wizcasi As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_tool_esci As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_tool_inp As System.Windows.Forms.ToolStrip
    Friend WithEvents c_tool As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcad_rid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cas_eliult As System.Windows.Forms.Button
    Friend WithEvents c_menu As System.Windows.Forms.MenuStrip
    Friend WithEvents m_stru As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_esci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_calcola As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_wizcasi As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_cmdanntut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_cmdannult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_status As System.Windows.Forms.StatusStrip
    Friend WithEvents c_status_txt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_status_xy As System.Windows.Forms.ToolStripStatusLabel
End Class
