<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormConci
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormConci))
        Me.c_splcon0 = New System.Windows.Forms.SplitContainer()
        Me.c_splcon1 = New System.Windows.Forms.SplitContainer()
        Me.c_cad_trv = New MideVan.CtrMiniCad()
        Me.c_cmcad = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcad_ott = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_rid = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_zoomin = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_zoomout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_tra = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_tb_sez = New System.Windows.Forms.TrackBar()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_x_sez = New MideVan.CtrNumero()
        Me.c_gc_dis = New System.Windows.Forms.CheckBox()
        Me.c_cad_sez = New MideVan.CtrMiniCad()
        Me.c_tabcon0 = New System.Windows.Forms.TableLayoutPanel()
        Me.c_pan0 = New System.Windows.Forms.Panel()
        Me.c_cb_sez0 = New System.Windows.Forms.ComboBox()
        Me.c_pan1 = New System.Windows.Forms.Panel()
        Me.c_cb_sez1 = New System.Windows.Forms.ComboBox()
        Me.c_pancon = New System.Windows.Forms.Panel()
        Me.c_gb_con = New System.Windows.Forms.GroupBox()
        Me.c_bt_opn = New System.Windows.Forms.Button()
        Me.c_bt_apn = New System.Windows.Forms.Button()
        Me.c_bt_tag = New System.Windows.Forms.Button()
        Me.c_bt_ins = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_conc_desc = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_conc_lun = New MideVan.CtrNumero()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_conc_x1 = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_conc_x0 = New MideVan.CtrNumero()
        Me.c_cb_con = New System.Windows.Forms.ComboBox()
        Me.c_bt_eli = New System.Windows.Forms.Button()
        Me.c_bt_agg = New System.Windows.Forms.Button()
        Me.c_panpro = New System.Windows.Forms.Panel()
        Me.c_gb_pro = New System.Windows.Forms.GroupBox()
        Me.c_pro_dis = New System.Windows.Forms.CheckBox()
        Me.c_pro = New MideVan.CtrGriStringhe()
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.c_status = New System.Windows.Forms.StatusStrip()
        Me.c_status_txt = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_status_cmdtitolo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_status_cmdtesto = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_status_xy = New System.Windows.Forms.ToolStripStatusLabel()
        Me.c_menu = New System.Windows.Forms.MenuStrip()
        Me.m_stru = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_calcola = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_stru_cmdannult = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_stru_cmdanntut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.m_stru_esci = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_con = New System.Windows.Forms.ToolStripMenuItem()
        Me.m_con_aggcom = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_tool = New System.Windows.Forms.ToolStrip()
        Me.c_tool_aggcom = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_calcola = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_tool_wnd = New System.Windows.Forms.ToolStripSplitButton()
        Me.c_tool_wnd_or = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_tool_wnd_ve = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_tool_esci = New System.Windows.Forms.ToolStripButton()
        Me.c_tool_inp = New System.Windows.Forms.ToolStrip()
        Me.c_tool_inp_lab = New System.Windows.Forms.ToolStripLabel()
        Me.c_tool_inp_txt = New System.Windows.Forms.ToolStripTextBox()
        Me.c_cmd_coda = New MideVan.AppCodaComandi(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_splcon0.Panel1.SuspendLayout()
        Me.c_splcon0.Panel2.SuspendLayout()
        Me.c_splcon0.SuspendLayout()
        Me.c_splcon1.Panel1.SuspendLayout()
        Me.c_splcon1.Panel2.SuspendLayout()
        Me.c_splcon1.SuspendLayout()
        CType(Me.c_cad_trv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_cmcad.SuspendLayout()
        CType(Me.c_tb_sez, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_cad_sez, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tabcon0.SuspendLayout()
        Me.c_pan0.SuspendLayout()
        Me.c_pan1.SuspendLayout()
        Me.c_pancon.SuspendLayout()
        Me.c_gb_con.SuspendLayout()
        Me.c_panpro.SuspendLayout()
        Me.c_gb_pro.SuspendLayout()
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
        Me.c_splcon0.Panel2.Controls.Add(Me.c_tabcon0)
        Me.c_splcon0.Size = New System.Drawing.Size(973, 442)
        Me.c_splcon0.SplitterDistance = 271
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
        Me.c_splcon1.Panel1.Controls.Add(Me.c_cad_trv)
        Me.c_splcon1.Panel1.Controls.Add(Me.c_tb_sez)
        '
        'c_splcon1.Panel2
        '
        Me.c_splcon1.Panel2.Controls.Add(Me.Label5)
        Me.c_splcon1.Panel2.Controls.Add(Me.c_x_sez)
        Me.c_splcon1.Panel2.Controls.Add(Me.c_gc_dis)
        Me.c_splcon1.Panel2.Controls.Add(Me.c_cad_sez)
        Me.c_splcon1.Size = New System.Drawing.Size(973, 271)
        Me.c_splcon1.SplitterDistance = 769
        Me.c_splcon1.TabIndex = 2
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
        Me.c_cad_trv.CadSoloLimitiTZ = False
        Me.c_cad_trv.ContextMenuStrip = Me.c_cmcad
        Me.c_cad_trv.Location = New System.Drawing.Point(3, 3)
        Me.c_cad_trv.Name = "c_cad_trv"
        Me.c_cad_trv.Size = New System.Drawing.Size(763, 214)
        Me.c_cad_trv.TabIndex = 0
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
        'c_tb_sez
        '
        Me.c_tb_sez.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tb_sez.LargeChange = 10
        Me.c_tb_sez.Location = New System.Drawing.Point(3, 223)
        Me.c_tb_sez.Maximum = 100
        Me.c_tb_sez.Name = "c_tb_sez"
        Me.c_tb_sez.Size = New System.Drawing.Size(763, 45)
        Me.c_tb_sez.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(0, 227)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Coordinata X:"
        Me.c_tip.SetToolTip(Me.Label5, "Coordinata x della sezione trasversale, rappresentata nell'altra area di disegno")
        '
        'c_x_sez
        '
        Me.c_x_sez.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_x_sez.Location = New System.Drawing.Point(102, 223)
        Me.c_x_sez.Name = "c_x_sez"
        Me.c_x_sez.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.lineare, 1.0R)
        Me.c_x_sez.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_x_sez.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_x_sez.Size = New System.Drawing.Size(95, 20)
        Me.c_x_sez.TabIndex = 6
        Me.c_tip.SetToolTip(Me.c_x_sez, "Coordinata x della sezione trasversale, rappresentata nell'altra area di disegno")
        '
        'c_gc_dis
        '
        Me.c_gc_dis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_gc_dis.AutoSize = True
        Me.c_gc_dis.Location = New System.Drawing.Point(3, 249)
        Me.c_gc_dis.Name = "c_gc_dis"
        Me.c_gc_dis.Size = New System.Drawing.Size(159, 17)
        Me.c_gc_dis.TabIndex = 3
        Me.c_gc_dis.Text = "Disegna l'ingombro del getto"
        Me.c_tip.SetToolTip(Me.c_gc_dis, "Disegna l'ingombro del getto nella vista della sezione attuale")
        Me.c_gc_dis.UseVisualStyleBackColor = True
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
        Me.c_cad_sez.CadSoloLimitiTZ = False
        Me.c_cad_sez.ContextMenuStrip = Me.c_cmcad
        Me.c_cad_sez.Location = New System.Drawing.Point(3, 3)
        Me.c_cad_sez.Name = "c_cad_sez"
        Me.c_cad_sez.Size = New System.Drawing.Size(194, 214)
        Me.c_cad_sez.TabIndex = 1
        '
        'c_tabcon0
        '
        Me.c_tabcon0.ColumnCount = 4
        Me.c_tabcon0.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 66.66883!))
        Me.c_tabcon0.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33116!))
        Me.c_tabcon0.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.c_tabcon0.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
        Me.c_tabcon0.Controls.Add(Me.c_pan0, 2, 0)
        Me.c_tabcon0.Controls.Add(Me.c_pan1, 3, 0)
        Me.c_tabcon0.Controls.Add(Me.c_pancon, 0, 0)
        Me.c_tabcon0.Controls.Add(Me.c_panpro, 1, 0)
        Me.c_tabcon0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tabcon0.Location = New System.Drawing.Point(0, 0)
        Me.c_tabcon0.Name = "c_tabcon0"
        Me.c_tabcon0.RowCount = 1
        Me.c_tabcon0.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.c_tabcon0.Size = New System.Drawing.Size(973, 167)
        Me.c_tabcon0.TabIndex = 0
        '
        'c_pan0
        '
        Me.c_pan0.Controls.Add(Me.c_cb_sez0)
        Me.c_pan0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan0.Location = New System.Drawing.Point(615, 3)
        Me.c_pan0.Name = "c_pan0"
        Me.c_pan0.Size = New System.Drawing.Size(174, 161)
        Me.c_pan0.TabIndex = 0
        '
        'c_cb_sez0
        '
        Me.c_cb_sez0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cb_sez0.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.c_cb_sez0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_sez0.FormattingEnabled = True
        Me.c_cb_sez0.ItemHeight = 150
        Me.c_cb_sez0.Location = New System.Drawing.Point(0, 3)
        Me.c_cb_sez0.Name = "c_cb_sez0"
        Me.c_cb_sez0.Size = New System.Drawing.Size(171, 156)
        Me.c_cb_sez0.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_cb_sez0, "Sezione di sinistra del concio attualmente selezionato")
        '
        'c_pan1
        '
        Me.c_pan1.Controls.Add(Me.c_cb_sez1)
        Me.c_pan1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan1.Location = New System.Drawing.Point(795, 3)
        Me.c_pan1.Name = "c_pan1"
        Me.c_pan1.Size = New System.Drawing.Size(175, 161)
        Me.c_pan1.TabIndex = 0
        '
        'c_cb_sez1
        '
        Me.c_cb_sez1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cb_sez1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.c_cb_sez1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_sez1.FormattingEnabled = True
        Me.c_cb_sez1.ItemHeight = 150
        Me.c_cb_sez1.Location = New System.Drawing.Point(0, 3)
        Me.c_cb_sez1.Name = "c_cb_sez1"
        Me.c_cb_sez1.Size = New System.Drawing.Size(172, 156)
        Me.c_cb_sez1.TabIndex = 1
        Me.c_tip.SetToolTip(Me.c_cb_sez1, "Sezione di destra del concio attualmente selezionato")
        '
        'c_pancon
        '
        Me.c_pancon.Controls.Add(Me.c_gb_con)
        Me.c_pancon.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pancon.Location = New System.Drawing.Point(3, 3)
        Me.c_pancon.Name = "c_pancon"
        Me.c_pancon.Size = New System.Drawing.Size(402, 161)
        Me.c_pancon.TabIndex = 0
        '
        'c_gb_con
        '
        Me.c_gb_con.Controls.Add(Me.c_bt_opn)
        Me.c_gb_con.Controls.Add(Me.c_bt_apn)
        Me.c_gb_con.Controls.Add(Me.c_bt_tag)
        Me.c_gb_con.Controls.Add(Me.c_bt_ins)
        Me.c_gb_con.Controls.Add(Me.Label4)
        Me.c_gb_con.Controls.Add(Me.c_conc_desc)
        Me.c_gb_con.Controls.Add(Me.Label3)
        Me.c_gb_con.Controls.Add(Me.c_conc_lun)
        Me.c_gb_con.Controls.Add(Me.Label2)
        Me.c_gb_con.Controls.Add(Me.c_conc_x1)
        Me.c_gb_con.Controls.Add(Me.Label1)
        Me.c_gb_con.Controls.Add(Me.c_conc_x0)
        Me.c_gb_con.Controls.Add(Me.c_cb_con)
        Me.c_gb_con.Controls.Add(Me.c_bt_eli)
        Me.c_gb_con.Controls.Add(Me.c_bt_agg)
        Me.c_gb_con.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_gb_con.Location = New System.Drawing.Point(0, 0)
        Me.c_gb_con.Name = "c_gb_con"
        Me.c_gb_con.Size = New System.Drawing.Size(402, 161)
        Me.c_gb_con.TabIndex = 5
        Me.c_gb_con.TabStop = False
        Me.c_gb_con.Text = "Proprietà dei singoli conci"
        '
        'c_bt_opn
        '
        Me.c_bt_opn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_opn.Image = CType(resources.GetObject("c_bt_opn.Image"), System.Drawing.Image)
        Me.c_bt_opn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_opn.Location = New System.Drawing.Point(321, 108)
        Me.c_bt_opn.Name = "c_bt_opn"
        Me.c_bt_opn.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_opn.TabIndex = 16
        Me.c_bt_opn.Text = "    Ordina"
        Me.c_tip.SetToolTip(Me.c_bt_opn, "Elimina le sezioni inutilizzate, e le riordina secondo la progressione sulla trav" & _
        "e")
        Me.c_bt_opn.UseVisualStyleBackColor = True
        '
        'c_bt_apn
        '
        Me.c_bt_apn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_apn.Image = CType(resources.GetObject("c_bt_apn.Image"), System.Drawing.Image)
        Me.c_bt_apn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_apn.Location = New System.Drawing.Point(240, 108)
        Me.c_bt_apn.Name = "c_bt_apn"
        Me.c_bt_apn.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_apn.TabIndex = 15
        Me.c_bt_apn.Text = "    Allinea"
        Me.c_tip.SetToolTip(Me.c_bt_apn, "Allinea tutte le sezioni secondo le progressive notevoli attualmente definite, ed" & _
        " elimina le sezioni doppie")
        Me.c_bt_apn.UseVisualStyleBackColor = True
        '
        'c_bt_tag
        '
        Me.c_bt_tag.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_tag.Image = CType(resources.GetObject("c_bt_tag.Image"), System.Drawing.Image)
        Me.c_bt_tag.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_tag.Location = New System.Drawing.Point(321, 79)
        Me.c_bt_tag.Name = "c_bt_tag"
        Me.c_bt_tag.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_tag.TabIndex = 14
        Me.c_bt_tag.Text = "    Taglia"
        Me.c_tip.SetToolTip(Me.c_bt_tag, "Divide il concio attualmente selezionato in due conci, alla coordinata della sezio" & _
        "ne attualmente visualizzata")
        Me.c_bt_tag.UseVisualStyleBackColor = True
        '
        'c_bt_ins
        '
        Me.c_bt_ins.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ins.Image = CType(resources.GetObject("c_bt_ins.Image"), System.Drawing.Image)
        Me.c_bt_ins.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ins.Location = New System.Drawing.Point(321, 50)
        Me.c_bt_ins.Name = "c_bt_ins"
        Me.c_bt_ins.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ins.TabIndex = 13
        Me.c_bt_ins.Text = "    Inserisci"
        Me.c_tip.SetToolTip(Me.c_bt_ins, "Inserisce un nuovo concio di seguito al concio attualmente selezionato")
        Me.c_bt_ins.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 127)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(36, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "nome:"
        Me.c_tip.SetToolTip(Me.Label4, "Nome del concio attualmente selezionato")
        '
        'c_conc_desc
        '
        Me.c_conc_desc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_conc_desc.Location = New System.Drawing.Point(83, 124)
        Me.c_conc_desc.Name = "c_conc_desc"
        Me.c_conc_desc.Size = New System.Drawing.Size(140, 20)
        Me.c_conc_desc.TabIndex = 11
        Me.c_tip.SetToolTip(Me.c_conc_desc, "Nome del concio attualmente selezionato")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(9, 101)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "lunghezza:"
        Me.c_tip.SetToolTip(Me.Label3, "Lunghezza del concio attualmente selezionato")
        '
        'c_conc_lun
        '
        Me.c_conc_lun.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_conc_lun.Location = New System.Drawing.Point(83, 98)
        Me.c_conc_lun.Name = "c_conc_lun"
        Me.c_conc_lun.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.lineare, 1.0R)
        Me.c_conc_lun.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_conc_lun.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_conc_lun.NumToolTip = "Lunghezza del concio attualmente selezionato"
        Me.c_conc_lun.Size = New System.Drawing.Size(140, 20)
        Me.c_conc_lun.TabIndex = 9
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(9, 76)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "x finale:"
        Me.c_tip.SetToolTip(Me.Label2, "Coordinata x finale del concio attualmente selezionato")
        '
        'c_conc_x1
        '
        Me.c_conc_x1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_conc_x1.Location = New System.Drawing.Point(83, 72)
        Me.c_conc_x1.Name = "c_conc_x1"
        Me.c_conc_x1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.lineare, 1.0R)
        Me.c_conc_x1.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_conc_x1.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_conc_x1.NumToolTip = "Coordinata x finale del concio attualmente selezionato"
        Me.c_conc_x1.Size = New System.Drawing.Size(140, 20)
        Me.c_conc_x1.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "x iniziale:"
        Me.c_tip.SetToolTip(Me.Label1, "Coordinata x iniziale del concio attualmente selezionato")
        '
        'c_conc_x0
        '
        Me.c_conc_x0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_conc_x0.Location = New System.Drawing.Point(83, 46)
        Me.c_conc_x0.Name = "c_conc_x0"
        Me.c_conc_x0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.lineare, 1.0R)
        Me.c_conc_x0.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_conc_x0.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_conc_x0.NumToolTip = "Coordinata x iniziale del concio attualmente selezionato"
        Me.c_conc_x0.Size = New System.Drawing.Size(140, 20)
        Me.c_conc_x0.TabIndex = 5
        '
        'c_cb_con
        '
        Me.c_cb_con.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cb_con.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_con.FormattingEnabled = True
        Me.c_cb_con.Location = New System.Drawing.Point(6, 19)
        Me.c_cb_con.Name = "c_cb_con"
        Me.c_cb_con.Size = New System.Drawing.Size(390, 21)
        Me.c_cb_con.TabIndex = 2
        Me.c_tip.SetToolTip(Me.c_cb_con, "Concio attualmente selezionato")
        '
        'c_bt_eli
        '
        Me.c_bt_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_eli.Image = CType(resources.GetObject("c_bt_eli.Image"), System.Drawing.Image)
        Me.c_bt_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_eli.Location = New System.Drawing.Point(240, 79)
        Me.c_bt_eli.Name = "c_bt_eli"
        Me.c_bt_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_eli.TabIndex = 4
        Me.c_bt_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_bt_eli, "Elimina il concio attualmente selezionato")
        Me.c_bt_eli.UseVisualStyleBackColor = True
        '
        'c_bt_agg
        '
        Me.c_bt_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_agg.Image = CType(resources.GetObject("c_bt_agg.Image"), System.Drawing.Image)
        Me.c_bt_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_agg.Location = New System.Drawing.Point(240, 50)
        Me.c_bt_agg.Name = "c_bt_agg"
        Me.c_bt_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_agg.TabIndex = 3
        Me.c_bt_agg.Text = "    Aggiungi"
        Me.c_tip.SetToolTip(Me.c_bt_agg, "Aggiunge un nuovo concio in fondo alla trave")
        Me.c_bt_agg.UseVisualStyleBackColor = True
        '
        'c_panpro
        '
        Me.c_panpro.Controls.Add(Me.c_gb_pro)
        Me.c_panpro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panpro.Location = New System.Drawing.Point(411, 3)
        Me.c_panpro.Name = "c_panpro"
        Me.c_panpro.Size = New System.Drawing.Size(198, 161)
        Me.c_panpro.TabIndex = 1
        '
        'c_gb_pro
        '
        Me.c_gb_pro.Controls.Add(Me.c_pro_dis)
        Me.c_gb_pro.Controls.Add(Me.c_pro)
        Me.c_gb_pro.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_gb_pro.Location = New System.Drawing.Point(0, 0)
        Me.c_gb_pro.Name = "c_gb_pro"
        Me.c_gb_pro.Size = New System.Drawing.Size(198, 161)
        Me.c_gb_pro.TabIndex = 0
        Me.c_gb_pro.TabStop = False
        Me.c_gb_pro.Text = "Progressive"
        '
        'c_pro_dis
        '
        Me.c_pro_dis.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_pro_dis.AutoSize = True
        Me.c_pro_dis.Location = New System.Drawing.Point(6, 141)
        Me.c_pro_dis.Name = "c_pro_dis"
        Me.c_pro_dis.Size = New System.Drawing.Size(127, 17)
        Me.c_pro_dis.TabIndex = 2
        Me.c_pro_dis.Text = "Disegna allineamento"
        Me.c_tip.SetToolTip(Me.c_pro_dis, "Disegna le linea dell'allineamento per la trave, cioè la quota a cui saranno alli" & _
        "neate le sezioni con l'apposito comando")
        Me.c_pro_dis.UseVisualStyleBackColor = True
        '
        'c_pro
        '
        Me.c_pro.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pro.AutoScroll = True
        Me.c_pro.AutoScrollMinSize = New System.Drawing.Size(211, 21)
        Me.c_pro.BackColor = System.Drawing.SystemColors.Window
        Me.c_pro.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_pro.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_pro.GriSelezioneMultipla = True
        Me.c_pro.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("X", "Coordinata z del vertice", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.lineare, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -2, 0)))
        Me.c_pro.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Al.inf.", "Attiva l'allineamento inferiore?", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.nessuna, MideVan.UMis.TipoDimensione.lineare, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)))
        Me.c_pro.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Al.sup.", "Attiva l'allineamento superiore?", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 60, 60, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.ElencoStringhe, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.nessuna, MideVan.UMis.TipoDimensione.lineare, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)))
        Me.c_pro.Location = New System.Drawing.Point(6, 19)
        Me.c_pro.Name = "c_pro"
        Me.c_pro.Size = New System.Drawing.Size(186, 116)
        Me.c_pro.TabIndex = 1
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
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(973, 442)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(973, 513)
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
        Me.c_status.Size = New System.Drawing.Size(973, 22)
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
        'c_menu
        '
        Me.c_menu.Dock = System.Windows.Forms.DockStyle.None
        Me.c_menu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru, Me.m_con})
        Me.c_menu.Location = New System.Drawing.Point(0, 0)
        Me.c_menu.Name = "c_menu"
        Me.c_menu.Size = New System.Drawing.Size(973, 24)
        Me.c_menu.TabIndex = 4
        Me.c_menu.Text = "MenuStrip1"
        '
        'm_stru
        '
        Me.m_stru.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_stru_calcola, Me.ToolStripSeparator6, Me.m_stru_cmdannult, Me.m_stru_cmdanntut, Me.ToolStripSeparator5, Me.m_stru_esci})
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
        'm_con
        '
        Me.m_con.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.m_con_aggcom})
        Me.m_con.Name = "m_con"
        Me.m_con.Size = New System.Drawing.Size(45, 20)
        Me.m_con.Text = "Conci"
        '
        'm_con_aggcom
        '
        Me.m_con_aggcom.Image = CType(resources.GetObject("m_con_aggcom.Image"), System.Drawing.Image)
        Me.m_con_aggcom.Name = "m_con_aggcom"
        Me.m_con_aggcom.Size = New System.Drawing.Size(161, 22)
        Me.m_con_aggcom.Text = "Aggiungi multipli"
        '
        'c_tool
        '
        Me.c_tool.Dock = System.Windows.Forms.DockStyle.None
        Me.c_tool.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_tool_aggcom, Me.ToolStripSeparator4, Me.c_tool_calcola, Me.ToolStripSeparator3, Me.c_tool_wnd, Me.c_tool_esci})
        Me.c_tool.Location = New System.Drawing.Point(3, 24)
        Me.c_tool.Name = "c_tool"
        Me.c_tool.Size = New System.Drawing.Size(125, 25)
        Me.c_tool.TabIndex = 3
        '
        'c_tool_aggcom
        '
        Me.c_tool_aggcom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.c_tool_aggcom.Image = CType(resources.GetObject("c_tool_aggcom.Image"), System.Drawing.Image)
        Me.c_tool_aggcom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.c_tool_aggcom.Name = "c_tool_aggcom"
        Me.c_tool_aggcom.Size = New System.Drawing.Size(23, 22)
        Me.c_tool_aggcom.Text = "Aggiungi conci multipli"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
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
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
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
        Me.c_tool_wnd_or.Size = New System.Drawing.Size(170, 22)
        Me.c_tool_wnd_or.Text = "Disponi orizzontali"
        '
        'c_tool_wnd_ve
        '
        Me.c_tool_wnd_ve.Image = CType(resources.GetObject("c_tool_wnd_ve.Image"), System.Drawing.Image)
        Me.c_tool_wnd_ve.Name = "c_tool_wnd_ve"
        Me.c_tool_wnd_ve.Size = New System.Drawing.Size(170, 22)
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
        Me.c_tool_inp.Location = New System.Drawing.Point(128, 24)
        Me.c_tool_inp.Name = "c_tool_inp"
        Me.c_tool_inp.Size = New System.Drawing.Size(237, 25)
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
        Me.c_tool_inp_txt.Size = New System.Drawing.Size(100, 25)
        '
        'c_cmd_coda
        '
        Me.c_cmd_coda.NumeroMax = 2
        '
        'FormConci
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(973, 513)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.KeyPreview = True
        Me.Name = "FormConci"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Conci"
        Me.c_splcon0.Panel1.ResumeLayout(False)
        Me.c_splcon0.Panel2.ResumeLayout(False)
        Me.c_splcon0.ResumeLayout(False)
        Me.c_splcon1.Panel1.ResumeLayout(False)
        Me.c_splcon1.Panel1.PerformLayout()
        Me.c_splcon1.Panel2.ResumeLayout(False)
        Me.c_splcon1.Panel2.PerformLayout()
        Me.c_splcon1.ResumeLayout(False)
        CType(Me.c_cad_trv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_cmcad.ResumeLayout(False)
        CType(Me.c_tb_sez, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_cad_sez, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tabcon0.ResumeLayout(False)
        Me.c_pan0.ResumeLayout(False)
        Me.c_pan1.ResumeLayout(False)
        Me.c_pancon.ResumeLayout(False)
        Me.c_gb_con.ResumeLayout(False)
        Me.c_gb_con.PerformLayout()
        Me.c_panpro.ResumeLayout(False)
        Me.c_gb_pro.ResumeLayout(False)
        Me.c_gb_pro.PerformLayout()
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
    Friend WithEvents c_splcon0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_cad_trv As MideVan.CtrMiniCad
    Friend WithEvents c_cad_sez As MideVan.CtrMiniCad
    Friend WithEvents c_splcon1 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_tb_sez As System.Windows.Forms.TrackBar
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents c_tabcon0 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents c_pancon As System.Windows.Forms.Panel
    Friend WithEvents c_pan0 As System.Windows.Forms.Panel
    Friend WithEvents c_pan1 As System.Windows.Forms.Panel
    Friend WithEvents c_cb_sez0 As System.Windows.Forms.ComboBox
    Friend WithEvents c_cb_sez1 As System.Windows.Forms.ComboBox
    Friend WithEvents c_cb_con As System.Windows.Forms.ComboBox
    Friend WithEvents c_bt_eli As System.Windows.Forms.Button
    Friend WithEvents c_bt_agg As System.Windows.Forms.Button
    Friend WithEvents c_gb_con As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_conc_lun As MideVan.CtrNumero
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_conc_x1 As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_conc_x0 As MideVan.CtrNumero
    Friend WithEvents c_cmcad As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents c_cmcad_ott As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcad_zoomin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcad_zoomout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcad_tra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmd_coda As MideVan.AppCodaComandi
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_conc_desc As System.Windows.Forms.TextBox
    Friend WithEvents c_tool_inp As System.Windows.Forms.ToolStrip
    Friend WithEvents c_tool_inp_lab As System.Windows.Forms.ToolStripLabel
    Friend WithEvents c_tool_inp_txt As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents c_tool As System.Windows.Forms.ToolStrip
    Friend WithEvents c_tool_esci As System.Windows.Forms.ToolStripButton
    Friend WithEvents c_gc_dis As System.Windows.Forms.CheckBox
    Friend WithEvents c_bt_ins As System.Windows.Forms.Button
    Friend WithEvents c_bt_tag As System.Windows.Forms.Button
    Friend WithEvents c_x_sez As MideVan.CtrNumero
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_cmcad_rid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_bt_apn As System.Windows.Forms.Button
    Friend WithEvents c_tool_aggcom As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_tool_calcola As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_bt_opn As System.Windows.Forms.Button
    Friend WithEvents c_panpro As System.Windows.Forms.Panel
    Friend WithEvents c_gb_pro As System.Windows.Forms.GroupBox
    Friend WithEvents c_pro As MideVan.CtrGriStringhe
    Friend WithEvents c_pro_dis As System.Windows.Forms.CheckBox
    Friend WithEvents c_tool_wnd As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents c_tool_wnd_or As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_tool_wnd_ve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_status As System.Windows.Forms.StatusStrip
    Friend WithEvents c_status_txt As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_status_cmdtitolo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_status_cmdtesto As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_menu As System.Windows.Forms.MenuStrip
    Friend WithEvents m_stru As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_calcola As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_cmdannult As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_stru_cmdanntut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents m_stru_esci As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_con As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents m_con_aggcom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_status_xy As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
End Class
