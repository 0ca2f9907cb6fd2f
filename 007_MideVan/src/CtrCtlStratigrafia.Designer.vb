Partial Class CtrCtlStratigrafia
    Inherits System.Windows.Forms.UserControl

    ''' <summary> 
    ''' Required method for Designer support - do not modify 
    ''' the contents of this method with the code editor. 
    ''' </summary> 
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrCtlStratigrafia))
        Me.c_spl1 = New System.Windows.Forms.SplitContainer()
        Me.c_spl2 = New System.Windows.Forms.SplitContainer()
        Me.c_str_giu = New System.Windows.Forms.Button()
        Me.c_str_su = New System.Windows.Forms.Button()
        Me.c_str_ins = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_str_eli = New System.Windows.Forms.Button()
        Me.c_str_agg = New System.Windows.Forms.Button()
        Me.c_str_svu = New System.Windows.Forms.Button()
        Me.c_str = New MideVan.CtrGriStringhe()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_fal = New MideVan.CtrGriStringhe()
        Me.c_fal_eli = New System.Windows.Forms.Button()
        Me.c_fal_agg = New System.Windows.Forms.Button()
        Me.c_fal_svu = New System.Windows.Forms.Button()
        Me.c_tab = New System.Windows.Forms.TabControl()
        Me.c_tab0 = New System.Windows.Forms.TabPage()
        Me.c_tabter = New System.Windows.Forms.TabControl()
        Me.c_tabter0 = New System.Windows.Forms.TabPage()
        Me.c_pan_ter2 = New System.Windows.Forms.Panel()
        Me.c_stra_rqdter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_quter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_rqdter = New MideVan.CtrNumero()
        Me.c_stra_quter = New MideVan.CtrNumero()
        Me.c_pan_ter0 = New System.Windows.Forms.Panel()
        Me.c_stra_coeter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_fiter = New MideVan.CtrNumero()
        Me.c_stra_fiter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_coeter = New MideVan.CtrNumero()
        Me.c_pan_ter1 = New System.Windows.Forms.Panel()
        Me.c_stra_suter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_suter = New MideVan.CtrNumero()
        Me.c_tabter1 = New System.Windows.Forms.TabPage()
        Me.c_pan_ter4 = New System.Windows.Forms.Panel()
        Me.c_stra_modguter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_modeuter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_modguter = New MideVan.CtrNumero()
        Me.c_stra_modeuter = New MideVan.CtrNumero()
        Me.c_pan_ter3 = New System.Windows.Forms.Panel()
        Me.c_stra_mode1ter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_mode1ter = New MideVan.CtrNumero()
        Me.c_stra_modg1ter = New MideVan.CtrNumero()
        Me.c_stra_modg1ter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_conu1ter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_conu1ter = New MideVan.CtrNumero()
        Me.c_tabter2 = New System.Windows.Forms.TabPage()
        Me.c_panter6 = New System.Windows.Forms.Panel()
        Me.c_stra_vester = New MideVan.CtrNumero()
        Me.c_stra_vester_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_liqter_no = New System.Windows.Forms.RadioButton()
        Me.c_stra_liqter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_liqter_si = New System.Windows.Forms.RadioButton()
        Me.c_tabter4 = New System.Windows.Forms.TabPage()
        Me.c_pan_ter7 = New System.Windows.Forms.Panel()
        Me.c_stra_wpter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_wlter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_wpter = New MideVan.CtrNumero()
        Me.c_stra_wlter = New MideVan.CtrNumero()
        Me.c_pan_ter6 = New System.Windows.Forms.Panel()
        Me.c_stra_drter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_drter = New MideVan.CtrNumero()
        Me.c_stra_d50ter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_d50ter = New MideVan.CtrNumero()
        Me.c_tabter3 = New System.Windows.Forms.TabPage()
        Me.c_pan_ter5 = New System.Windows.Forms.Panel()
        Me.c_stra_gdter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_kidter = New MideVan.CtrNumero()
        Me.c_stra_ocrter = New MideVan.CtrNumero()
        Me.c_stra_gtter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_ocrter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_gtter = New MideVan.CtrNumero()
        Me.c_stra_kidter_def = New System.Windows.Forms.CheckBox()
        Me.c_stra_gdter = New MideVan.CtrNumero()
        Me.c_iml_tabter = New System.Windows.Forms.ImageList(Me.components)
        Me.c_stra_tipter_def = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_stra_des = New System.Windows.Forms.TextBox()
        Me.c_stra_tipter = New MideVan.CtrTipoTerreno()
        Me.c_stra_nom = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_tab1 = New System.Windows.Forms.TabPage()
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.c_tab2 = New System.Windows.Forms.TabPage()
        Me.c_web = New System.Windows.Forms.WebBrowser()
        Me.c_z0_lbl = New System.Windows.Forms.Label()
        Me.c_z0 = New MideVan.CtrNumero()
        Me.c_note = New System.Windows.Forms.TextBox()
        Me.c_note_lbl = New System.Windows.Forms.Label()
        Me.c_nom_lbl = New System.Windows.Forms.Label()
        Me.c_nom = New System.Windows.Forms.TextBox()
        Me.c_spl0 = New System.Windows.Forms.SplitContainer()
        Me.c_ctl_lbl = New System.Windows.Forms.Label()
        Me.c_ctl = New MideVan.CtrNumero()
        Me.c_ctu_lbl = New System.Windows.Forms.Label()
        Me.c_ctu = New MideVan.CtrNumero()
        Me.c_pfd_lbl = New System.Windows.Forms.Label()
        Me.c_pfd = New MideVan.CtrNumero()
        Me.c_cta_lbl = New System.Windows.Forms.Label()
        Me.c_cta = New MideVan.CtrNumero()
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl1.Panel1.SuspendLayout()
        Me.c_spl1.Panel2.SuspendLayout()
        Me.c_spl1.SuspendLayout()
        CType(Me.c_spl2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl2.Panel1.SuspendLayout()
        Me.c_spl2.Panel2.SuspendLayout()
        Me.c_spl2.SuspendLayout()
        Me.c_tab.SuspendLayout()
        Me.c_tab0.SuspendLayout()
        Me.c_tabter.SuspendLayout()
        Me.c_tabter0.SuspendLayout()
        Me.c_pan_ter2.SuspendLayout()
        Me.c_pan_ter0.SuspendLayout()
        Me.c_pan_ter1.SuspendLayout()
        Me.c_tabter1.SuspendLayout()
        Me.c_pan_ter4.SuspendLayout()
        Me.c_pan_ter3.SuspendLayout()
        Me.c_tabter2.SuspendLayout()
        Me.c_panter6.SuspendLayout()
        Me.c_tabter4.SuspendLayout()
        Me.c_pan_ter7.SuspendLayout()
        Me.c_pan_ter6.SuspendLayout()
        Me.c_tabter3.SuspendLayout()
        Me.c_pan_ter5.SuspendLayout()
        Me.c_tab1.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab2.SuspendLayout()
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_spl1
        '
        Me.c_spl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_spl1.Location = New System.Drawing.Point(0, 0)
        Me.c_spl1.Name = "c_spl1"
        '
        'c_spl1.Panel1
        '
        Me.c_spl1.Panel1.Controls.Add(Me.c_spl2)
        '
        'c_spl1.Panel2
        '
        Me.c_spl1.Panel2.Controls.Add(Me.c_tab)
        Me.c_spl1.Size = New System.Drawing.Size(561, 492)
        Me.c_spl1.SplitterDistance = 243
        Me.c_spl1.TabIndex = 0
        '
        'c_spl2
        '
        Me.c_spl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl2.Location = New System.Drawing.Point(0, 0)
        Me.c_spl2.Name = "c_spl2"
        Me.c_spl2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'c_spl2.Panel1
        '
        Me.c_spl2.Panel1.Controls.Add(Me.c_str_giu)
        Me.c_spl2.Panel1.Controls.Add(Me.c_str_su)
        Me.c_spl2.Panel1.Controls.Add(Me.c_str_ins)
        Me.c_spl2.Panel1.Controls.Add(Me.Label6)
        Me.c_spl2.Panel1.Controls.Add(Me.c_str_eli)
        Me.c_spl2.Panel1.Controls.Add(Me.c_str_agg)
        Me.c_spl2.Panel1.Controls.Add(Me.c_str_svu)
        Me.c_spl2.Panel1.Controls.Add(Me.c_str)
        '
        'c_spl2.Panel2
        '
        Me.c_spl2.Panel2.Controls.Add(Me.Label7)
        Me.c_spl2.Panel2.Controls.Add(Me.c_fal)
        Me.c_spl2.Panel2.Controls.Add(Me.c_fal_eli)
        Me.c_spl2.Panel2.Controls.Add(Me.c_fal_agg)
        Me.c_spl2.Panel2.Controls.Add(Me.c_fal_svu)
        Me.c_spl2.Size = New System.Drawing.Size(243, 492)
        Me.c_spl2.SplitterDistance = 318
        Me.c_spl2.TabIndex = 0
        '
        'c_str_giu
        '
        Me.c_str_giu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_giu.Image = CType(resources.GetObject("c_str_giu.Image"), System.Drawing.Image)
        Me.c_str_giu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_giu.Location = New System.Drawing.Point(84, 292)
        Me.c_str_giu.Name = "c_str_giu"
        Me.c_str_giu.Size = New System.Drawing.Size(75, 23)
        Me.c_str_giu.TabIndex = 15
        Me.c_str_giu.Text = "    Giu"
        Me.c_str_giu.UseVisualStyleBackColor = True
        '
        'c_str_su
        '
        Me.c_str_su.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_su.Image = CType(resources.GetObject("c_str_su.Image"), System.Drawing.Image)
        Me.c_str_su.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_su.Location = New System.Drawing.Point(3, 292)
        Me.c_str_su.Name = "c_str_su"
        Me.c_str_su.Size = New System.Drawing.Size(75, 23)
        Me.c_str_su.TabIndex = 14
        Me.c_str_su.Text = "    Su"
        Me.c_str_su.UseVisualStyleBackColor = True
        '
        'c_str_ins
        '
        Me.c_str_ins.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_ins.Image = CType(resources.GetObject("c_str_ins.Image"), System.Drawing.Image)
        Me.c_str_ins.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_ins.Location = New System.Drawing.Point(84, 267)
        Me.c_str_ins.Name = "c_str_ins"
        Me.c_str_ins.Size = New System.Drawing.Size(75, 23)
        Me.c_str_ins.TabIndex = 13
        Me.c_str_ins.Text = "    Inserisci"
        Me.c_str_ins.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(3, 5)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(117, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "        Elenco degli strati:"
        '
        'c_str_eli
        '
        Me.c_str_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_eli.Image = CType(resources.GetObject("c_str_eli.Image"), System.Drawing.Image)
        Me.c_str_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_eli.Location = New System.Drawing.Point(165, 267)
        Me.c_str_eli.Name = "c_str_eli"
        Me.c_str_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_str_eli.TabIndex = 10
        Me.c_str_eli.Text = "    Elimina"
        Me.c_str_eli.UseVisualStyleBackColor = True
        '
        'c_str_agg
        '
        Me.c_str_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_agg.Image = CType(resources.GetObject("c_str_agg.Image"), System.Drawing.Image)
        Me.c_str_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_agg.Location = New System.Drawing.Point(3, 267)
        Me.c_str_agg.Name = "c_str_agg"
        Me.c_str_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_str_agg.TabIndex = 9
        Me.c_str_agg.Text = "    Aggiungi"
        Me.c_str_agg.UseVisualStyleBackColor = True
        '
        'c_str_svu
        '
        Me.c_str_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_svu.Image = CType(resources.GetObject("c_str_svu.Image"), System.Drawing.Image)
        Me.c_str_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_svu.Location = New System.Drawing.Point(165, 292)
        Me.c_str_svu.Name = "c_str_svu"
        Me.c_str_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_str_svu.TabIndex = 11
        Me.c_str_svu.Text = "    Svuota"
        Me.c_str_svu.UseVisualStyleBackColor = True
        '
        'c_str
        '
        Me.c_str.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_str.AutoScroll = True
        Me.c_str.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_str.BackColor = System.Drawing.SystemColors.Window
        Me.c_str.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_str.GriMostraSempreSelezione = True
        Me.c_str.GriSelezioneNienteAttiva = False
        Me.c_str.GriSelezioneTuttoAttiva = False
        Me.c_str.Location = New System.Drawing.Point(3, 22)
        Me.c_str.Name = "c_str"
        Me.c_str.Size = New System.Drawing.Size(236, 239)
        Me.c_str.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(4, 6)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(146, 13)
        Me.Label7.TabIndex = 16
        Me.Label7.Text = "        Elenco dei livelli di falda:"
        '
        'c_fal
        '
        Me.c_fal.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fal.AutoScroll = True
        Me.c_fal.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_fal.BackColor = System.Drawing.SystemColors.Window
        Me.c_fal.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_fal.GriMostraSempreSelezione = True
        Me.c_fal.GriSelezioneNienteAttiva = False
        Me.c_fal.GriSelezioneTuttoAttiva = False
        Me.c_fal.Location = New System.Drawing.Point(6, 24)
        Me.c_fal.Name = "c_fal"
        Me.c_fal.Size = New System.Drawing.Size(236, 114)
        Me.c_fal.TabIndex = 15
        '
        'c_fal_eli
        '
        Me.c_fal_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fal_eli.Image = CType(resources.GetObject("c_fal_eli.Image"), System.Drawing.Image)
        Me.c_fal_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fal_eli.Location = New System.Drawing.Point(84, 144)
        Me.c_fal_eli.Name = "c_fal_eli"
        Me.c_fal_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_fal_eli.TabIndex = 13
        Me.c_fal_eli.Text = "    Elimina"
        Me.c_fal_eli.UseVisualStyleBackColor = True
        '
        'c_fal_agg
        '
        Me.c_fal_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fal_agg.Image = CType(resources.GetObject("c_fal_agg.Image"), System.Drawing.Image)
        Me.c_fal_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fal_agg.Location = New System.Drawing.Point(3, 143)
        Me.c_fal_agg.Name = "c_fal_agg"
        Me.c_fal_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_fal_agg.TabIndex = 12
        Me.c_fal_agg.Text = "    Aggiungi"
        Me.c_fal_agg.UseVisualStyleBackColor = True
        '
        'c_fal_svu
        '
        Me.c_fal_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fal_svu.Image = CType(resources.GetObject("c_fal_svu.Image"), System.Drawing.Image)
        Me.c_fal_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fal_svu.Location = New System.Drawing.Point(165, 144)
        Me.c_fal_svu.Name = "c_fal_svu"
        Me.c_fal_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_fal_svu.TabIndex = 14
        Me.c_fal_svu.Text = "    Svuota"
        Me.c_fal_svu.UseVisualStyleBackColor = True
        '
        'c_tab
        '
        Me.c_tab.Controls.Add(Me.c_tab0)
        Me.c_tab.Controls.Add(Me.c_tab1)
        Me.c_tab.Controls.Add(Me.c_tab2)
        Me.c_tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab.Location = New System.Drawing.Point(0, 0)
        Me.c_tab.Name = "c_tab"
        Me.c_tab.SelectedIndex = 0
        Me.c_tab.Size = New System.Drawing.Size(314, 492)
        Me.c_tab.TabIndex = 5
        '
        'c_tab0
        '
        Me.c_tab0.Controls.Add(Me.c_tabter)
        Me.c_tab0.Controls.Add(Me.c_stra_tipter_def)
        Me.c_tab0.Controls.Add(Me.Label1)
        Me.c_tab0.Controls.Add(Me.c_stra_des)
        Me.c_tab0.Controls.Add(Me.c_stra_tipter)
        Me.c_tab0.Controls.Add(Me.c_stra_nom)
        Me.c_tab0.Controls.Add(Me.Label2)
        Me.c_tab0.Location = New System.Drawing.Point(4, 22)
        Me.c_tab0.Name = "c_tab0"
        Me.c_tab0.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab0.Size = New System.Drawing.Size(306, 466)
        Me.c_tab0.TabIndex = 0
        Me.c_tab0.Text = "Caratteristiche strato"
        Me.c_tab0.UseVisualStyleBackColor = True
        '
        'c_tabter
        '
        Me.c_tabter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tabter.Controls.Add(Me.c_tabter0)
        Me.c_tabter.Controls.Add(Me.c_tabter1)
        Me.c_tabter.Controls.Add(Me.c_tabter2)
        Me.c_tabter.Controls.Add(Me.c_tabter4)
        Me.c_tabter.Controls.Add(Me.c_tabter3)
        Me.c_tabter.ImageList = Me.c_iml_tabter
        Me.c_tabter.Location = New System.Drawing.Point(3, 285)
        Me.c_tabter.Name = "c_tabter"
        Me.c_tabter.SelectedIndex = 0
        Me.c_tabter.Size = New System.Drawing.Size(300, 181)
        Me.c_tabter.TabIndex = 20
        '
        'c_tabter0
        '
        Me.c_tabter0.Controls.Add(Me.c_pan_ter2)
        Me.c_tabter0.Controls.Add(Me.c_pan_ter0)
        Me.c_tabter0.Controls.Add(Me.c_pan_ter1)
        Me.c_tabter0.ImageIndex = 0
        Me.c_tabter0.Location = New System.Drawing.Point(4, 23)
        Me.c_tabter0.Name = "c_tabter0"
        Me.c_tabter0.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tabter0.Size = New System.Drawing.Size(292, 154)
        Me.c_tabter0.TabIndex = 0
        Me.c_tabter0.Text = "Resistenza"
        Me.c_tabter0.UseVisualStyleBackColor = True
        '
        'c_pan_ter2
        '
        Me.c_pan_ter2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pan_ter2.Controls.Add(Me.c_stra_rqdter_def)
        Me.c_pan_ter2.Controls.Add(Me.c_stra_quter_def)
        Me.c_pan_ter2.Controls.Add(Me.c_stra_rqdter)
        Me.c_pan_ter2.Controls.Add(Me.c_stra_quter)
        Me.c_pan_ter2.Location = New System.Drawing.Point(-1, 83)
        Me.c_pan_ter2.Name = "c_pan_ter2"
        Me.c_pan_ter2.Size = New System.Drawing.Size(293, 56)
        Me.c_pan_ter2.TabIndex = 20
        '
        'c_stra_rqdter_def
        '
        Me.c_stra_rqdter_def.AutoSize = True
        Me.c_stra_rqdter_def.Location = New System.Drawing.Point(4, 33)
        Me.c_stra_rqdter_def.Name = "c_stra_rqdter_def"
        Me.c_stra_rqdter_def.Size = New System.Drawing.Size(85, 17)
        Me.c_stra_rqdter_def.TabIndex = 18
        Me.c_stra_rqdter_def.Text = "Indice RQD:"
        Me.c_stra_rqdter_def.UseVisualStyleBackColor = True
        '
        'c_stra_quter_def
        '
        Me.c_stra_quter_def.AutoSize = True
        Me.c_stra_quter_def.Location = New System.Drawing.Point(4, 7)
        Me.c_stra_quter_def.Name = "c_stra_quter_def"
        Me.c_stra_quter_def.Size = New System.Drawing.Size(174, 17)
        Me.c_stra_quter_def.TabIndex = 12
        Me.c_stra_quter_def.Text = "Resistenza a compr. uniassiale:"
        Me.c_stra_quter_def.UseVisualStyleBackColor = True
        '
        'c_stra_rqdter
        '
        Me.c_stra_rqdter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_rqdter.Location = New System.Drawing.Point(198, 31)
        Me.c_stra_rqdter.Name = "c_stra_rqdter"
        Me.c_stra_rqdter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_rqdter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_rqdter.TabIndex = 19
        '
        'c_stra_quter
        '
        Me.c_stra_quter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_quter.Location = New System.Drawing.Point(198, 5)
        Me.c_stra_quter.Name = "c_stra_quter"
        Me.c_stra_quter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_quter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_quter.TabIndex = 13
        '
        'c_pan_ter0
        '
        Me.c_pan_ter0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pan_ter0.Controls.Add(Me.c_stra_coeter_def)
        Me.c_pan_ter0.Controls.Add(Me.c_stra_fiter)
        Me.c_pan_ter0.Controls.Add(Me.c_stra_fiter_def)
        Me.c_pan_ter0.Controls.Add(Me.c_stra_coeter)
        Me.c_pan_ter0.Location = New System.Drawing.Point(0, 0)
        Me.c_pan_ter0.Name = "c_pan_ter0"
        Me.c_pan_ter0.Size = New System.Drawing.Size(292, 55)
        Me.c_pan_ter0.TabIndex = 0
        '
        'c_stra_coeter_def
        '
        Me.c_stra_coeter_def.AutoSize = True
        Me.c_stra_coeter_def.Location = New System.Drawing.Point(3, 6)
        Me.c_stra_coeter_def.Name = "c_stra_coeter_def"
        Me.c_stra_coeter_def.Size = New System.Drawing.Size(114, 17)
        Me.c_stra_coeter_def.TabIndex = 6
        Me.c_stra_coeter_def.Text = "Coesione efficace:"
        Me.c_stra_coeter_def.UseVisualStyleBackColor = True
        '
        'c_stra_fiter
        '
        Me.c_stra_fiter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_fiter.Location = New System.Drawing.Point(197, 30)
        Me.c_stra_fiter.Name = "c_stra_fiter"
        Me.c_stra_fiter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_fiter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_fiter.TabIndex = 9
        '
        'c_stra_fiter_def
        '
        Me.c_stra_fiter_def.AutoSize = True
        Me.c_stra_fiter_def.Location = New System.Drawing.Point(3, 32)
        Me.c_stra_fiter_def.Name = "c_stra_fiter_def"
        Me.c_stra_fiter_def.Size = New System.Drawing.Size(162, 17)
        Me.c_stra_fiter_def.TabIndex = 8
        Me.c_stra_fiter_def.Text = "Angolo di resistenza al taglio:"
        Me.c_stra_fiter_def.UseVisualStyleBackColor = True
        '
        'c_stra_coeter
        '
        Me.c_stra_coeter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_coeter.Location = New System.Drawing.Point(197, 4)
        Me.c_stra_coeter.Name = "c_stra_coeter"
        Me.c_stra_coeter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_coeter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_coeter.TabIndex = 7
        '
        'c_pan_ter1
        '
        Me.c_pan_ter1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pan_ter1.Controls.Add(Me.c_stra_suter_def)
        Me.c_pan_ter1.Controls.Add(Me.c_stra_suter)
        Me.c_pan_ter1.Location = New System.Drawing.Point(0, 54)
        Me.c_pan_ter1.Name = "c_pan_ter1"
        Me.c_pan_ter1.Size = New System.Drawing.Size(292, 30)
        Me.c_pan_ter1.TabIndex = 0
        '
        'c_stra_suter_def
        '
        Me.c_stra_suter_def.AutoSize = True
        Me.c_stra_suter_def.Location = New System.Drawing.Point(3, 7)
        Me.c_stra_suter_def.Name = "c_stra_suter_def"
        Me.c_stra_suter_def.Size = New System.Drawing.Size(180, 17)
        Me.c_stra_suter_def.TabIndex = 10
        Me.c_stra_suter_def.Text = "Resistenza al taglio non drenata:"
        Me.c_stra_suter_def.UseVisualStyleBackColor = True
        '
        'c_stra_suter
        '
        Me.c_stra_suter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_suter.Location = New System.Drawing.Point(197, 5)
        Me.c_stra_suter.Name = "c_stra_suter"
        Me.c_stra_suter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_suter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_suter.TabIndex = 11
        '
        'c_tabter1
        '
        Me.c_tabter1.Controls.Add(Me.c_pan_ter4)
        Me.c_tabter1.Controls.Add(Me.c_pan_ter3)
        Me.c_tabter1.ImageIndex = 1
        Me.c_tabter1.Location = New System.Drawing.Point(4, 23)
        Me.c_tabter1.Name = "c_tabter1"
        Me.c_tabter1.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tabter1.Size = New System.Drawing.Size(292, 154)
        Me.c_tabter1.TabIndex = 1
        Me.c_tabter1.Text = "Deformabilità"
        Me.c_tabter1.UseVisualStyleBackColor = True
        '
        'c_pan_ter4
        '
        Me.c_pan_ter4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pan_ter4.Controls.Add(Me.c_stra_modguter_def)
        Me.c_pan_ter4.Controls.Add(Me.c_stra_modeuter_def)
        Me.c_pan_ter4.Controls.Add(Me.c_stra_modguter)
        Me.c_pan_ter4.Controls.Add(Me.c_stra_modeuter)
        Me.c_pan_ter4.Location = New System.Drawing.Point(-1, 80)
        Me.c_pan_ter4.Name = "c_pan_ter4"
        Me.c_pan_ter4.Size = New System.Drawing.Size(293, 54)
        Me.c_pan_ter4.TabIndex = 18
        '
        'c_stra_modguter_def
        '
        Me.c_stra_modguter_def.AutoSize = True
        Me.c_stra_modguter_def.Location = New System.Drawing.Point(4, 32)
        Me.c_stra_modguter_def.Name = "c_stra_modguter_def"
        Me.c_stra_modguter_def.Size = New System.Drawing.Size(163, 17)
        Me.c_stra_modguter_def.TabIndex = 16
        Me.c_stra_modguter_def.Text = "Modulo di taglio non drenato:"
        Me.c_stra_modguter_def.UseVisualStyleBackColor = True
        '
        'c_stra_modeuter_def
        '
        Me.c_stra_modeuter_def.AutoSize = True
        Me.c_stra_modeuter_def.Location = New System.Drawing.Point(4, 6)
        Me.c_stra_modeuter_def.Name = "c_stra_modeuter_def"
        Me.c_stra_modeuter_def.Size = New System.Drawing.Size(163, 17)
        Me.c_stra_modeuter_def.TabIndex = 14
        Me.c_stra_modeuter_def.Text = "Modulo elastico non drenato:"
        Me.c_stra_modeuter_def.UseVisualStyleBackColor = True
        '
        'c_stra_modguter
        '
        Me.c_stra_modguter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_modguter.Location = New System.Drawing.Point(198, 30)
        Me.c_stra_modguter.Name = "c_stra_modguter"
        Me.c_stra_modguter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_modguter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_modguter.TabIndex = 17
        '
        'c_stra_modeuter
        '
        Me.c_stra_modeuter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_modeuter.Location = New System.Drawing.Point(198, 4)
        Me.c_stra_modeuter.Name = "c_stra_modeuter"
        Me.c_stra_modeuter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_modeuter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_modeuter.TabIndex = 15
        '
        'c_pan_ter3
        '
        Me.c_pan_ter3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pan_ter3.Controls.Add(Me.c_stra_mode1ter_def)
        Me.c_pan_ter3.Controls.Add(Me.c_stra_mode1ter)
        Me.c_pan_ter3.Controls.Add(Me.c_stra_modg1ter)
        Me.c_pan_ter3.Controls.Add(Me.c_stra_modg1ter_def)
        Me.c_pan_ter3.Controls.Add(Me.c_stra_conu1ter_def)
        Me.c_pan_ter3.Controls.Add(Me.c_stra_conu1ter)
        Me.c_pan_ter3.Location = New System.Drawing.Point(0, 0)
        Me.c_pan_ter3.Name = "c_pan_ter3"
        Me.c_pan_ter3.Size = New System.Drawing.Size(292, 81)
        Me.c_pan_ter3.TabIndex = 0
        '
        'c_stra_mode1ter_def
        '
        Me.c_stra_mode1ter_def.AutoSize = True
        Me.c_stra_mode1ter_def.Location = New System.Drawing.Point(3, 6)
        Me.c_stra_mode1ter_def.Name = "c_stra_mode1ter_def"
        Me.c_stra_mode1ter_def.Size = New System.Drawing.Size(142, 17)
        Me.c_stra_mode1ter_def.TabIndex = 8
        Me.c_stra_mode1ter_def.Text = "Modulo elastico drenato:"
        Me.c_stra_mode1ter_def.UseVisualStyleBackColor = True
        '
        'c_stra_mode1ter
        '
        Me.c_stra_mode1ter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_mode1ter.Location = New System.Drawing.Point(197, 4)
        Me.c_stra_mode1ter.Name = "c_stra_mode1ter"
        Me.c_stra_mode1ter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_mode1ter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_mode1ter.TabIndex = 9
        '
        'c_stra_modg1ter
        '
        Me.c_stra_modg1ter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_modg1ter.Location = New System.Drawing.Point(197, 30)
        Me.c_stra_modg1ter.Name = "c_stra_modg1ter"
        Me.c_stra_modg1ter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_modg1ter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_modg1ter.TabIndex = 11
        '
        'c_stra_modg1ter_def
        '
        Me.c_stra_modg1ter_def.AutoSize = True
        Me.c_stra_modg1ter_def.Location = New System.Drawing.Point(3, 32)
        Me.c_stra_modg1ter_def.Name = "c_stra_modg1ter_def"
        Me.c_stra_modg1ter_def.Size = New System.Drawing.Size(142, 17)
        Me.c_stra_modg1ter_def.TabIndex = 10
        Me.c_stra_modg1ter_def.Text = "Modulo di taglio drenato:"
        Me.c_stra_modg1ter_def.UseVisualStyleBackColor = True
        '
        'c_stra_conu1ter_def
        '
        Me.c_stra_conu1ter_def.AutoSize = True
        Me.c_stra_conu1ter_def.Location = New System.Drawing.Point(3, 58)
        Me.c_stra_conu1ter_def.Name = "c_stra_conu1ter_def"
        Me.c_stra_conu1ter_def.Size = New System.Drawing.Size(147, 17)
        Me.c_stra_conu1ter_def.TabIndex = 12
        Me.c_stra_conu1ter_def.Text = "Coeff. di Poisson drenato:"
        Me.c_stra_conu1ter_def.UseVisualStyleBackColor = True
        '
        'c_stra_conu1ter
        '
        Me.c_stra_conu1ter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_conu1ter.Location = New System.Drawing.Point(197, 56)
        Me.c_stra_conu1ter.Name = "c_stra_conu1ter"
        Me.c_stra_conu1ter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_conu1ter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_conu1ter.TabIndex = 13
        '
        'c_tabter2
        '
        Me.c_tabter2.Controls.Add(Me.c_panter6)
        Me.c_tabter2.ImageIndex = 2
        Me.c_tabter2.Location = New System.Drawing.Point(4, 23)
        Me.c_tabter2.Name = "c_tabter2"
        Me.c_tabter2.Size = New System.Drawing.Size(292, 154)
        Me.c_tabter2.TabIndex = 3
        Me.c_tabter2.Text = "Sisma"
        Me.c_tabter2.UseVisualStyleBackColor = True
        '
        'c_panter6
        '
        Me.c_panter6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_panter6.Controls.Add(Me.c_stra_vester)
        Me.c_panter6.Controls.Add(Me.c_stra_vester_def)
        Me.c_panter6.Controls.Add(Me.c_stra_liqter_no)
        Me.c_panter6.Controls.Add(Me.c_stra_liqter_def)
        Me.c_panter6.Controls.Add(Me.c_stra_liqter_si)
        Me.c_panter6.Location = New System.Drawing.Point(0, 3)
        Me.c_panter6.Name = "c_panter6"
        Me.c_panter6.Size = New System.Drawing.Size(292, 49)
        Me.c_panter6.TabIndex = 21
        '
        'c_stra_vester
        '
        Me.c_stra_vester.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_vester.Location = New System.Drawing.Point(197, 3)
        Me.c_stra_vester.Name = "c_stra_vester"
        Me.c_stra_vester.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_vester.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_vester.TabIndex = 24
        '
        'c_stra_vester_def
        '
        Me.c_stra_vester_def.AutoSize = True
        Me.c_stra_vester_def.Location = New System.Drawing.Point(3, 5)
        Me.c_stra_vester_def.Name = "c_stra_vester_def"
        Me.c_stra_vester_def.Size = New System.Drawing.Size(158, 17)
        Me.c_stra_vester_def.TabIndex = 23
        Me.c_stra_vester_def.Text = "Velocità delle onde di taglio:"
        Me.c_stra_vester_def.UseVisualStyleBackColor = True
        '
        'c_stra_liqter_no
        '
        Me.c_stra_liqter_no.AutoSize = True
        Me.c_stra_liqter_no.Location = New System.Drawing.Point(244, 29)
        Me.c_stra_liqter_no.Name = "c_stra_liqter_no"
        Me.c_stra_liqter_no.Size = New System.Drawing.Size(39, 17)
        Me.c_stra_liqter_no.TabIndex = 22
        Me.c_stra_liqter_no.TabStop = True
        Me.c_stra_liqter_no.Text = "No"
        Me.c_stra_liqter_no.UseVisualStyleBackColor = True
        '
        'c_stra_liqter_def
        '
        Me.c_stra_liqter_def.AutoSize = True
        Me.c_stra_liqter_def.Location = New System.Drawing.Point(3, 28)
        Me.c_stra_liqter_def.Name = "c_stra_liqter_def"
        Me.c_stra_liqter_def.Size = New System.Drawing.Size(143, 17)
        Me.c_stra_liqter_def.TabIndex = 20
        Me.c_stra_liqter_def.Text = "Soggetto a liquefazione?"
        Me.c_stra_liqter_def.UseVisualStyleBackColor = True
        '
        'c_stra_liqter_si
        '
        Me.c_stra_liqter_si.AutoSize = True
        Me.c_stra_liqter_si.Location = New System.Drawing.Point(197, 29)
        Me.c_stra_liqter_si.Name = "c_stra_liqter_si"
        Me.c_stra_liqter_si.Size = New System.Drawing.Size(34, 17)
        Me.c_stra_liqter_si.TabIndex = 21
        Me.c_stra_liqter_si.TabStop = True
        Me.c_stra_liqter_si.Text = "Si"
        Me.c_stra_liqter_si.UseVisualStyleBackColor = True
        '
        'c_tabter4
        '
        Me.c_tabter4.Controls.Add(Me.c_pan_ter7)
        Me.c_tabter4.Controls.Add(Me.c_pan_ter6)
        Me.c_tabter4.ImageIndex = 4
        Me.c_tabter4.Location = New System.Drawing.Point(4, 23)
        Me.c_tabter4.Name = "c_tabter4"
        Me.c_tabter4.Size = New System.Drawing.Size(292, 154)
        Me.c_tabter4.TabIndex = 4
        Me.c_tabter4.Text = "Tessitura"
        Me.c_tabter4.UseVisualStyleBackColor = True
        '
        'c_pan_ter7
        '
        Me.c_pan_ter7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pan_ter7.Controls.Add(Me.c_stra_wpter_def)
        Me.c_pan_ter7.Controls.Add(Me.c_stra_wlter_def)
        Me.c_pan_ter7.Controls.Add(Me.c_stra_wpter)
        Me.c_pan_ter7.Controls.Add(Me.c_stra_wlter)
        Me.c_pan_ter7.Location = New System.Drawing.Point(0, 53)
        Me.c_pan_ter7.Name = "c_pan_ter7"
        Me.c_pan_ter7.Size = New System.Drawing.Size(293, 54)
        Me.c_pan_ter7.TabIndex = 24
        '
        'c_stra_wpter_def
        '
        Me.c_stra_wpter_def.AutoSize = True
        Me.c_stra_wpter_def.Location = New System.Drawing.Point(3, 32)
        Me.c_stra_wpter_def.Name = "c_stra_wpter_def"
        Me.c_stra_wpter_def.Size = New System.Drawing.Size(112, 17)
        Me.c_stra_wpter_def.TabIndex = 20
        Me.c_stra_wpter_def.Text = "Limite plastico [%]:"
        Me.c_stra_wpter_def.UseVisualStyleBackColor = True
        '
        'c_stra_wlter_def
        '
        Me.c_stra_wlter_def.AutoSize = True
        Me.c_stra_wlter_def.Location = New System.Drawing.Point(3, 6)
        Me.c_stra_wlter_def.Name = "c_stra_wlter_def"
        Me.c_stra_wlter_def.Size = New System.Drawing.Size(106, 17)
        Me.c_stra_wlter_def.TabIndex = 18
        Me.c_stra_wlter_def.Text = "Limite liquido [%]:"
        Me.c_stra_wlter_def.UseVisualStyleBackColor = True
        '
        'c_stra_wpter
        '
        Me.c_stra_wpter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_wpter.Location = New System.Drawing.Point(197, 30)
        Me.c_stra_wpter.Name = "c_stra_wpter"
        Me.c_stra_wpter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_wpter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_wpter.TabIndex = 21
        '
        'c_stra_wlter
        '
        Me.c_stra_wlter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_wlter.Location = New System.Drawing.Point(197, 4)
        Me.c_stra_wlter.Name = "c_stra_wlter"
        Me.c_stra_wlter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_wlter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_wlter.TabIndex = 19
        '
        'c_pan_ter6
        '
        Me.c_pan_ter6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pan_ter6.Controls.Add(Me.c_stra_drter_def)
        Me.c_pan_ter6.Controls.Add(Me.c_stra_drter)
        Me.c_pan_ter6.Controls.Add(Me.c_stra_d50ter_def)
        Me.c_pan_ter6.Controls.Add(Me.c_stra_d50ter)
        Me.c_pan_ter6.Location = New System.Drawing.Point(0, 0)
        Me.c_pan_ter6.Name = "c_pan_ter6"
        Me.c_pan_ter6.Size = New System.Drawing.Size(293, 54)
        Me.c_pan_ter6.TabIndex = 23
        '
        'c_stra_drter_def
        '
        Me.c_stra_drter_def.AutoSize = True
        Me.c_stra_drter_def.Location = New System.Drawing.Point(3, 6)
        Me.c_stra_drter_def.Name = "c_stra_drter_def"
        Me.c_stra_drter_def.Size = New System.Drawing.Size(119, 17)
        Me.c_stra_drter_def.TabIndex = 22
        Me.c_stra_drter_def.Text = "Densità relativa [%]:"
        Me.c_stra_drter_def.UseVisualStyleBackColor = True
        '
        'c_stra_drter
        '
        Me.c_stra_drter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_drter.Location = New System.Drawing.Point(197, 4)
        Me.c_stra_drter.Name = "c_stra_drter"
        Me.c_stra_drter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_drter.Size = New System.Drawing.Size(93, 20)
        Me.c_stra_drter.TabIndex = 23
        '
        'c_stra_d50ter_def
        '
        Me.c_stra_d50ter_def.AutoSize = True
        Me.c_stra_d50ter_def.Location = New System.Drawing.Point(3, 31)
        Me.c_stra_d50ter_def.Name = "c_stra_d50ter_def"
        Me.c_stra_d50ter_def.Size = New System.Drawing.Size(162, 17)
        Me.c_stra_d50ter_def.TabIndex = 20
        Me.c_stra_d50ter_def.Text = "Diametro al 50% di passante:"
        Me.c_stra_d50ter_def.UseVisualStyleBackColor = True
        '
        'c_stra_d50ter
        '
        Me.c_stra_d50ter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_d50ter.Location = New System.Drawing.Point(197, 29)
        Me.c_stra_d50ter.Name = "c_stra_d50ter"
        Me.c_stra_d50ter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_d50ter.Size = New System.Drawing.Size(93, 20)
        Me.c_stra_d50ter.TabIndex = 21
        '
        'c_tabter3
        '
        Me.c_tabter3.Controls.Add(Me.c_pan_ter5)
        Me.c_tabter3.ImageIndex = 3
        Me.c_tabter3.Location = New System.Drawing.Point(4, 23)
        Me.c_tabter3.Name = "c_tabter3"
        Me.c_tabter3.Size = New System.Drawing.Size(292, 154)
        Me.c_tabter3.TabIndex = 2
        Me.c_tabter3.Text = "Altro"
        Me.c_tabter3.UseVisualStyleBackColor = True
        '
        'c_pan_ter5
        '
        Me.c_pan_ter5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pan_ter5.Controls.Add(Me.c_stra_gdter_def)
        Me.c_pan_ter5.Controls.Add(Me.c_stra_kidter)
        Me.c_pan_ter5.Controls.Add(Me.c_stra_ocrter)
        Me.c_pan_ter5.Controls.Add(Me.c_stra_gtter_def)
        Me.c_pan_ter5.Controls.Add(Me.c_stra_ocrter_def)
        Me.c_pan_ter5.Controls.Add(Me.c_stra_gtter)
        Me.c_pan_ter5.Controls.Add(Me.c_stra_kidter_def)
        Me.c_pan_ter5.Controls.Add(Me.c_stra_gdter)
        Me.c_pan_ter5.Location = New System.Drawing.Point(0, 0)
        Me.c_pan_ter5.Name = "c_pan_ter5"
        Me.c_pan_ter5.Size = New System.Drawing.Size(292, 106)
        Me.c_pan_ter5.TabIndex = 20
        '
        'c_stra_gdter_def
        '
        Me.c_stra_gdter_def.AutoSize = True
        Me.c_stra_gdter_def.Location = New System.Drawing.Point(3, 6)
        Me.c_stra_gdter_def.Name = "c_stra_gdter_def"
        Me.c_stra_gdter_def.Size = New System.Drawing.Size(133, 17)
        Me.c_stra_gdter_def.TabIndex = 12
        Me.c_stra_gdter_def.Text = "Peso di volume secco:"
        Me.c_stra_gdter_def.UseVisualStyleBackColor = True
        '
        'c_stra_kidter
        '
        Me.c_stra_kidter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_kidter.Location = New System.Drawing.Point(197, 82)
        Me.c_stra_kidter.Name = "c_stra_kidter"
        Me.c_stra_kidter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_kidter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_kidter.TabIndex = 19
        '
        'c_stra_ocrter
        '
        Me.c_stra_ocrter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_ocrter.Location = New System.Drawing.Point(197, 56)
        Me.c_stra_ocrter.Name = "c_stra_ocrter"
        Me.c_stra_ocrter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_ocrter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_ocrter.TabIndex = 17
        '
        'c_stra_gtter_def
        '
        Me.c_stra_gtter_def.AutoSize = True
        Me.c_stra_gtter_def.Location = New System.Drawing.Point(3, 32)
        Me.c_stra_gtter_def.Name = "c_stra_gtter_def"
        Me.c_stra_gtter_def.Size = New System.Drawing.Size(133, 17)
        Me.c_stra_gtter_def.TabIndex = 14
        Me.c_stra_gtter_def.Text = "Peso di volume saturo:"
        Me.c_stra_gtter_def.UseVisualStyleBackColor = True
        '
        'c_stra_ocrter_def
        '
        Me.c_stra_ocrter_def.AutoSize = True
        Me.c_stra_ocrter_def.Location = New System.Drawing.Point(3, 58)
        Me.c_stra_ocrter_def.Name = "c_stra_ocrter_def"
        Me.c_stra_ocrter_def.Size = New System.Drawing.Size(183, 17)
        Me.c_stra_ocrter_def.TabIndex = 16
        Me.c_stra_ocrter_def.Text = "Grado di preconsolidazione OCR:"
        Me.c_stra_ocrter_def.UseVisualStyleBackColor = True
        '
        'c_stra_gtter
        '
        Me.c_stra_gtter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_gtter.Location = New System.Drawing.Point(197, 30)
        Me.c_stra_gtter.Name = "c_stra_gtter"
        Me.c_stra_gtter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_gtter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_gtter.TabIndex = 15
        '
        'c_stra_kidter_def
        '
        Me.c_stra_kidter_def.AutoSize = True
        Me.c_stra_kidter_def.Location = New System.Drawing.Point(3, 84)
        Me.c_stra_kidter_def.Name = "c_stra_kidter_def"
        Me.c_stra_kidter_def.Size = New System.Drawing.Size(172, 17)
        Me.c_stra_kidter_def.TabIndex = 18
        Me.c_stra_kidter_def.Text = "Coeff. di conducibilità idraulica:"
        Me.c_stra_kidter_def.UseVisualStyleBackColor = True
        '
        'c_stra_gdter
        '
        Me.c_stra_gdter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_gdter.Location = New System.Drawing.Point(197, 4)
        Me.c_stra_gdter.Name = "c_stra_gdter"
        Me.c_stra_gdter.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_stra_gdter.Size = New System.Drawing.Size(92, 20)
        Me.c_stra_gdter.TabIndex = 13
        '
        'c_iml_tabter
        '
        Me.c_iml_tabter.ImageStream = CType(resources.GetObject("c_iml_tabter.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_iml_tabter.TransparentColor = System.Drawing.Color.Transparent
        Me.c_iml_tabter.Images.SetKeyName(0, "brickwall.png")
        Me.c_iml_tabter.Images.SetKeyName(1, "graph_edge_curved.png")
        Me.c_iml_tabter.Images.SetKeyName(2, "oszillograph.png")
        Me.c_iml_tabter.Images.SetKeyName(3, "box.png")
        Me.c_iml_tabter.Images.SetKeyName(4, "terreno.png")
        '
        'c_stra_tipter_def
        '
        Me.c_stra_tipter_def.AutoSize = True
        Me.c_stra_tipter_def.Location = New System.Drawing.Point(3, 128)
        Me.c_stra_tipter_def.Name = "c_stra_tipter_def"
        Me.c_stra_tipter_def.Size = New System.Drawing.Size(151, 17)
        Me.c_stra_tipter_def.TabIndex = 5
        Me.c_stra_tipter_def.Text = "Classificazione del terreno:"
        Me.c_stra_tipter_def.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(92, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Nome dello strato:"
        '
        'c_stra_des
        '
        Me.c_stra_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_des.Location = New System.Drawing.Point(3, 62)
        Me.c_stra_des.Multiline = True
        Me.c_stra_des.Name = "c_stra_des"
        Me.c_stra_des.Size = New System.Drawing.Size(300, 60)
        Me.c_stra_des.TabIndex = 4
        '
        'c_stra_tipter
        '
        Me.c_stra_tipter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_tipter.Location = New System.Drawing.Point(3, 151)
        Me.c_stra_tipter.Name = "c_stra_tipter"
        Me.c_stra_tipter.Size = New System.Drawing.Size(300, 128)
        Me.c_stra_tipter.TabIndex = 0
        '
        'c_stra_nom
        '
        Me.c_stra_nom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_stra_nom.Location = New System.Drawing.Point(3, 21)
        Me.c_stra_nom.Name = "c_stra_nom"
        Me.c_stra_nom.Size = New System.Drawing.Size(300, 20)
        Me.c_stra_nom.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 45)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Descrizione e note:"
        '
        'c_tab1
        '
        Me.c_tab1.Controls.Add(Me.c_cad)
        Me.c_tab1.Location = New System.Drawing.Point(4, 22)
        Me.c_tab1.Name = "c_tab1"
        Me.c_tab1.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab1.Size = New System.Drawing.Size(306, 466)
        Me.c_tab1.TabIndex = 1
        Me.c_tab1.Text = "Disegno stratigrafia"
        Me.c_tab1.UseVisualStyleBackColor = True
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadModoMargini = MideVan.CtrMiniCad.ModoMargini.Nessuno
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(3, 3)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(300, 460)
        Me.c_cad.TabIndex = 0
        '
        'c_tab2
        '
        Me.c_tab2.Controls.Add(Me.c_web)
        Me.c_tab2.Location = New System.Drawing.Point(4, 22)
        Me.c_tab2.Name = "c_tab2"
        Me.c_tab2.Size = New System.Drawing.Size(306, 466)
        Me.c_tab2.TabIndex = 2
        Me.c_tab2.Text = "Tabella stratigrafia"
        Me.c_tab2.UseVisualStyleBackColor = True
        '
        'c_web
        '
        Me.c_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_web.Location = New System.Drawing.Point(0, 0)
        Me.c_web.MinimumSize = New System.Drawing.Size(20, 20)
        Me.c_web.Name = "c_web"
        Me.c_web.Size = New System.Drawing.Size(306, 466)
        Me.c_web.TabIndex = 3
        '
        'c_z0_lbl
        '
        Me.c_z0_lbl.AutoSize = True
        Me.c_z0_lbl.Location = New System.Drawing.Point(4, 70)
        Me.c_z0_lbl.Name = "c_z0_lbl"
        Me.c_z0_lbl.Size = New System.Drawing.Size(138, 13)
        Me.c_z0_lbl.TabIndex = 9
        Me.c_z0_lbl.Text = "Quota del piano campagna:"
        '
        'c_z0
        '
        Me.c_z0.Location = New System.Drawing.Point(154, 67)
        Me.c_z0.Name = "c_z0"
        Me.c_z0.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_z0.Size = New System.Drawing.Size(100, 20)
        Me.c_z0.TabIndex = 8
        '
        'c_note
        '
        Me.c_note.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_note.Location = New System.Drawing.Point(131, 27)
        Me.c_note.Multiline = True
        Me.c_note.Name = "c_note"
        Me.c_note.Size = New System.Drawing.Size(427, 34)
        Me.c_note.TabIndex = 7
        '
        'c_note_lbl
        '
        Me.c_note_lbl.AutoSize = True
        Me.c_note_lbl.Location = New System.Drawing.Point(4, 27)
        Me.c_note_lbl.Name = "c_note_lbl"
        Me.c_note_lbl.Size = New System.Drawing.Size(98, 13)
        Me.c_note_lbl.TabIndex = 6
        Me.c_note_lbl.Text = "Descrizione e note:"
        '
        'c_nom_lbl
        '
        Me.c_nom_lbl.AutoSize = True
        Me.c_nom_lbl.Location = New System.Drawing.Point(4, 6)
        Me.c_nom_lbl.Name = "c_nom_lbl"
        Me.c_nom_lbl.Size = New System.Drawing.Size(114, 13)
        Me.c_nom_lbl.TabIndex = 4
        Me.c_nom_lbl.Text = "Nome della stratigrafia:"
        '
        'c_nom
        '
        Me.c_nom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nom.Location = New System.Drawing.Point(131, 3)
        Me.c_nom.Name = "c_nom"
        Me.c_nom.Size = New System.Drawing.Size(427, 20)
        Me.c_nom.TabIndex = 5
        '
        'c_spl0
        '
        Me.c_spl0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl0.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_spl0.Location = New System.Drawing.Point(0, 0)
        Me.c_spl0.Name = "c_spl0"
        Me.c_spl0.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'c_spl0.Panel1
        '
        Me.c_spl0.Panel1.Controls.Add(Me.c_ctl_lbl)
        Me.c_spl0.Panel1.Controls.Add(Me.c_ctl)
        Me.c_spl0.Panel1.Controls.Add(Me.c_ctu_lbl)
        Me.c_spl0.Panel1.Controls.Add(Me.c_ctu)
        Me.c_spl0.Panel1.Controls.Add(Me.c_pfd_lbl)
        Me.c_spl0.Panel1.Controls.Add(Me.c_pfd)
        Me.c_spl0.Panel1.Controls.Add(Me.c_cta_lbl)
        Me.c_spl0.Panel1.Controls.Add(Me.c_cta)
        Me.c_spl0.Panel1.Controls.Add(Me.c_z0_lbl)
        Me.c_spl0.Panel1.Controls.Add(Me.c_nom)
        Me.c_spl0.Panel1.Controls.Add(Me.c_z0)
        Me.c_spl0.Panel1.Controls.Add(Me.c_nom_lbl)
        Me.c_spl0.Panel1.Controls.Add(Me.c_note)
        Me.c_spl0.Panel1.Controls.Add(Me.c_note_lbl)
        '
        'c_spl0.Panel2
        '
        Me.c_spl0.Panel2.Controls.Add(Me.c_spl1)
        Me.c_spl0.Size = New System.Drawing.Size(561, 614)
        Me.c_spl0.SplitterDistance = 118
        Me.c_spl0.TabIndex = 2
        '
        'c_ctl_lbl
        '
        Me.c_ctl_lbl.AutoSize = True
        Me.c_ctl_lbl.Location = New System.Drawing.Point(417, 96)
        Me.c_ctl_lbl.Name = "c_ctl_lbl"
        Me.c_ctl_lbl.Size = New System.Drawing.Size(65, 13)
        Me.c_ctl_lbl.TabIndex = 17
        Me.c_ctl_lbl.Text = "SLE (lun.p.):"
        '
        'c_ctl
        '
        Me.c_ctl.Location = New System.Drawing.Point(492, 93)
        Me.c_ctl.Name = "c_ctl"
        Me.c_ctl.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_ctl.Size = New System.Drawing.Size(65, 20)
        Me.c_ctl.TabIndex = 16
        '
        'c_ctu_lbl
        '
        Me.c_ctu_lbl.AutoSize = True
        Me.c_ctu_lbl.Location = New System.Drawing.Point(274, 70)
        Me.c_ctu_lbl.Name = "c_ctu_lbl"
        Me.c_ctu_lbl.Size = New System.Drawing.Size(157, 13)
        Me.c_ctu_lbl.TabIndex = 15
        Me.c_ctu_lbl.Text = "Cedimento tot. ammissibile SLU:"
        '
        'c_ctu
        '
        Me.c_ctu.Location = New System.Drawing.Point(448, 67)
        Me.c_ctu.Name = "c_ctu"
        Me.c_ctu.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_ctu.Size = New System.Drawing.Size(109, 20)
        Me.c_ctu.TabIndex = 14
        '
        'c_pfd_lbl
        '
        Me.c_pfd_lbl.AutoSize = True
        Me.c_pfd_lbl.Location = New System.Drawing.Point(4, 96)
        Me.c_pfd_lbl.Name = "c_pfd_lbl"
        Me.c_pfd_lbl.Size = New System.Drawing.Size(130, 13)
        Me.c_pfd_lbl.TabIndex = 13
        Me.c_pfd_lbl.Text = "Periodo fondam. deposito:"
        '
        'c_pfd
        '
        Me.c_pfd.Location = New System.Drawing.Point(154, 93)
        Me.c_pfd.Name = "c_pfd"
        Me.c_pfd.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_pfd.Size = New System.Drawing.Size(100, 20)
        Me.c_pfd.TabIndex = 12
        '
        'c_cta_lbl
        '
        Me.c_cta_lbl.AutoSize = True
        Me.c_cta_lbl.Location = New System.Drawing.Point(274, 96)
        Me.c_cta_lbl.Name = "c_cta_lbl"
        Me.c_cta_lbl.Size = New System.Drawing.Size(57, 13)
        Me.c_cta_lbl.TabIndex = 11
        Me.c_cta_lbl.Text = "SLE (imm):"
        '
        'c_cta
        '
        Me.c_cta.Location = New System.Drawing.Point(341, 93)
        Me.c_cta.Name = "c_cta"
        Me.c_cta.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_cta.Size = New System.Drawing.Size(65, 20)
        Me.c_cta.TabIndex = 10
        '
        'CtrCtlStratigrafia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_spl0)
        Me.Name = "CtrCtlStratigrafia"
        Me.Size = New System.Drawing.Size(561, 614)
        Me.c_spl1.Panel1.ResumeLayout(False)
        Me.c_spl1.Panel2.ResumeLayout(False)
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl1.ResumeLayout(False)
        Me.c_spl2.Panel1.ResumeLayout(False)
        Me.c_spl2.Panel1.PerformLayout()
        Me.c_spl2.Panel2.ResumeLayout(False)
        Me.c_spl2.Panel2.PerformLayout()
        CType(Me.c_spl2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl2.ResumeLayout(False)
        Me.c_tab.ResumeLayout(False)
        Me.c_tab0.ResumeLayout(False)
        Me.c_tab0.PerformLayout()
        Me.c_tabter.ResumeLayout(False)
        Me.c_tabter0.ResumeLayout(False)
        Me.c_pan_ter2.ResumeLayout(False)
        Me.c_pan_ter2.PerformLayout()
        Me.c_pan_ter0.ResumeLayout(False)
        Me.c_pan_ter0.PerformLayout()
        Me.c_pan_ter1.ResumeLayout(False)
        Me.c_pan_ter1.PerformLayout()
        Me.c_tabter1.ResumeLayout(False)
        Me.c_pan_ter4.ResumeLayout(False)
        Me.c_pan_ter4.PerformLayout()
        Me.c_pan_ter3.ResumeLayout(False)
        Me.c_pan_ter3.PerformLayout()
        Me.c_tabter2.ResumeLayout(False)
        Me.c_panter6.ResumeLayout(False)
        Me.c_panter6.PerformLayout()
        Me.c_tabter4.ResumeLayout(False)
        Me.c_pan_ter7.ResumeLayout(False)
        Me.c_pan_ter7.PerformLayout()
        Me.c_pan_ter6.ResumeLayout(False)
        Me.c_pan_ter6.PerformLayout()
        Me.c_tabter3.ResumeLayout(False)
        Me.c_pan_ter5.ResumeLayout(False)
        Me.c_pan_ter5.PerformLayout()
        Me.c_tab1.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab2.ResumeLayout(False)
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel1.PerformLayout()
        Me.c_spl0.Panel2.ResumeLayout(False)
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl0.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
