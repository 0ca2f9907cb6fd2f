<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrPaloKs
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrPaloKs))
        Me.c_webiml = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_asseg_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_tit = New System.Windows.Forms.CheckBox()
        Me.c_linea_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_linea_tit = New System.Windows.Forms.CheckBox()
        Me.c_palto_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_palto_tit = New System.Windows.Forms.CheckBox()
        Me.c_mcp = New System.Windows.Forms.ComboBox()
        Me.c_att_n = New System.Windows.Forms.Button()
        Me.c_att_t = New System.Windows.Forms.Button()
        Me.c_wiz_usm = New System.Windows.Forms.CheckBox()
        Me.c_wiz_ese = New System.Windows.Forms.Button()
        Me.c_ese_con = New System.Windows.Forms.Button()
        Me.c_wiz_liv = New System.Windows.Forms.ComboBox()
        Me.c_reldes_sel = New System.Windows.Forms.RadioButton()
        Me.c_reldes_gen = New System.Windows.Forms.RadioButton()
        Me.c_relpor_sel = New System.Windows.Forms.RadioButton()
        Me.c_relpor_gen = New System.Windows.Forms.RadioButton()
        Me.c_relido_sel = New System.Windows.Forms.RadioButton()
        Me.c_relido_gen = New System.Windows.Forms.RadioButton()
        Me.c_imlsem = New System.Windows.Forms.ImageList(Me.components)
        Me.c_splc = New System.Windows.Forms.SplitContainer()
        Me.c_tab = New System.Windows.Forms.TabControl()
        Me.c_tab_asseg = New System.Windows.Forms.TabPage()
        Me.c_asseg_sem = New System.Windows.Forms.Label()
        Me.c_asseg_des = New System.Windows.Forms.TextBox()
        Me.c_asseg_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_asseg_lb0 = New System.Windows.Forms.Label()
        Me.c_asseg_kso = New MideVan.CtrNumero()
        Me.c_tab_linea = New System.Windows.Forms.TabPage()
        Me.c_linea_mk1 = New System.Windows.Forms.GroupBox()
        Me.c_linea_ki = New System.Windows.Forms.NumericUpDown()
        Me.c_linea_mk1_lb0 = New System.Windows.Forms.Label()
        Me.c_linea_mk = New System.Windows.Forms.GroupBox()
        Me.c_linea_mks_0 = New System.Windows.Forms.RadioButton()
        Me.c_linea_mks_1 = New System.Windows.Forms.RadioButton()
        Me.c_linea_sem = New System.Windows.Forms.Label()
        Me.c_linea_mk0 = New System.Windows.Forms.GroupBox()
        Me.c_linea_mk0_lb1 = New System.Windows.Forms.Label()
        Me.c_linea_cb = New MideVan.CtrNumero()
        Me.c_linea_mk0_lb0 = New System.Windows.Forms.Label()
        Me.c_linea_ta = New MideVan.CtrNumero()
        Me.c_linea_des = New System.Windows.Forms.TextBox()
        Me.c_linea_img = New System.Windows.Forms.PictureBox()
        Me.c_tab_palto = New System.Windows.Forms.TabPage()
        Me.c_palto_men = New System.Windows.Forms.GroupBox()
        Me.c_palto_en = New MideVan.CtrNumero()
        Me.c_palto_men_0 = New System.Windows.Forms.RadioButton()
        Me.c_palto_men_1 = New System.Windows.Forms.RadioButton()
        Me.c_palto_mkl = New System.Windows.Forms.GroupBox()
        Me.c_palto_kl = New MideVan.CtrNumero()
        Me.c_palto_mkl_0 = New System.Windows.Forms.RadioButton()
        Me.c_palto_mkl_1 = New System.Windows.Forms.RadioButton()
        Me.c_palto_sem = New System.Windows.Forms.Label()
        Me.c_palto_des = New System.Windows.Forms.TextBox()
        Me.c_palto_img = New System.Windows.Forms.PictureBox()
        Me.c_pan0 = New System.Windows.Forms.Panel()
        Me.c_web = New System.Windows.Forms.WebBrowser()
        Me.c_pan1 = New System.Windows.Forms.Panel()
        Me.c_webtab = New System.Windows.Forms.TabControl()
        Me.c_webtab_des = New System.Windows.Forms.TabPage()
        Me.c_reldes_int = New System.Windows.Forms.CheckBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.c_webtab_por = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.c_relpor_ria = New System.Windows.Forms.CheckBox()
        Me.c_relpor_int = New System.Windows.Forms.CheckBox()
        Me.c_webtab_ido = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.c_tim = New System.Windows.Forms.Timer(Me.components)
        CType(Me.c_asseg_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_linea_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_palto_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splc.Panel1.SuspendLayout()
        Me.c_splc.Panel2.SuspendLayout()
        Me.c_splc.SuspendLayout()
        Me.c_tab.SuspendLayout()
        Me.c_tab_asseg.SuspendLayout()
        Me.c_asseg_gb0.SuspendLayout()
        Me.c_tab_linea.SuspendLayout()
        Me.c_linea_mk1.SuspendLayout()
        CType(Me.c_linea_ki, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_linea_mk.SuspendLayout()
        Me.c_linea_mk0.SuspendLayout()
        CType(Me.c_linea_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_palto.SuspendLayout()
        Me.c_palto_men.SuspendLayout()
        Me.c_palto_mkl.SuspendLayout()
        CType(Me.c_palto_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_pan0.SuspendLayout()
        Me.c_pan1.SuspendLayout()
        Me.c_webtab.SuspendLayout()
        Me.c_webtab_des.SuspendLayout()
        Me.c_webtab_por.SuspendLayout()
        Me.c_webtab_ido.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_webiml
        '
        Me.c_webiml.ImageStream = CType(resources.GetObject("c_webiml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_webiml.TransparentColor = System.Drawing.Color.Transparent
        Me.c_webiml.Images.SetKeyName(0, "book_open.png")
        Me.c_webiml.Images.SetKeyName(1, "gear.png")
        Me.c_webiml.Images.SetKeyName(2, "trafficlight_on.png")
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
        Me.c_asseg_tit.Size = New System.Drawing.Size(211, 17)
        Me.c_asseg_tit.TabIndex = 23
        Me.c_asseg_tit.Text = "Valore della rigidezza assegnato a priori"
        Me.c_tip.SetToolTip(Me.c_asseg_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_asseg_tit.UseVisualStyleBackColor = True
        '
        'c_linea_coe
        '
        Me.c_linea_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_linea_coe.DecimalPlaces = 2
        Me.c_linea_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_linea_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_linea_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_linea_coe.Name = "c_linea_coe"
        Me.c_linea_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_linea_coe.TabIndex = 18
        Me.c_tip.SetToolTip(Me.c_linea_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso s" & _
        "i utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_linea_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_linea_tit
        '
        Me.c_linea_tit.AutoSize = True
        Me.c_linea_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_linea_tit.Name = "c_linea_tit"
        Me.c_linea_tit.Size = New System.Drawing.Size(216, 17)
        Me.c_linea_tit.TabIndex = 7
        Me.c_linea_tit.Text = "Variazione lineare con l'approfondimento"
        Me.c_tip.SetToolTip(Me.c_linea_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_linea_tit.UseVisualStyleBackColor = True
        '
        'c_palto_coe
        '
        Me.c_palto_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_palto_coe.DecimalPlaces = 2
        Me.c_palto_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_palto_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_palto_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_palto_coe.Name = "c_palto_coe"
        Me.c_palto_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_palto_coe.TabIndex = 20
        Me.c_tip.SetToolTip(Me.c_palto_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso s" & _
        "i utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_palto_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_palto_tit
        '
        Me.c_palto_tit.AutoSize = True
        Me.c_palto_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_palto_tit.Name = "c_palto_tit"
        Me.c_palto_tit.Size = New System.Drawing.Size(203, 17)
        Me.c_palto_tit.TabIndex = 8
        Me.c_palto_tit.Text = "Metodo di Palmer e Thompson (1948)"
        Me.c_tip.SetToolTip(Me.c_palto_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_palto_tit.UseVisualStyleBackColor = True
        '
        'c_mcp
        '
        Me.c_mcp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mcp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_mcp.FormattingEnabled = True
        Me.c_mcp.Location = New System.Drawing.Point(268, 6)
        Me.c_mcp.Name = "c_mcp"
        Me.c_mcp.Size = New System.Drawing.Size(132, 21)
        Me.c_mcp.TabIndex = 5
        Me.c_tip.SetToolTip(Me.c_mcp, "Nel caso siano attivi più metodi di calcolo,")
        '
        'c_att_n
        '
        Me.c_att_n.Image = CType(resources.GetObject("c_att_n.Image"), System.Drawing.Image)
        Me.c_att_n.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_att_n.Location = New System.Drawing.Point(132, 6)
        Me.c_att_n.Name = "c_att_n"
        Me.c_att_n.Size = New System.Drawing.Size(130, 23)
        Me.c_att_n.TabIndex = 4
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
        Me.c_att_t.TabIndex = 3
        Me.c_att_t.Text = "Attiva tutti i metodi"
        Me.c_att_t.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_att_t, "Attiva tutti i metodi di calcolo")
        Me.c_att_t.UseVisualStyleBackColor = True
        '
        'c_wiz_usm
        '
        Me.c_wiz_usm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_wiz_usm.AutoSize = True
        Me.c_wiz_usm.Location = New System.Drawing.Point(279, 10)
        Me.c_wiz_usm.Name = "c_wiz_usm"
        Me.c_wiz_usm.Size = New System.Drawing.Size(53, 17)
        Me.c_wiz_usm.TabIndex = 9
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
        Me.c_wiz_ese.TabIndex = 6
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
        Me.c_ese_con.TabIndex = 5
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
        Me.c_wiz_liv.Size = New System.Drawing.Size(102, 21)
        Me.c_wiz_liv.TabIndex = 6
        Me.c_tip.SetToolTip(Me.c_wiz_liv, "Livello di stima, da cauto a spinto.")
        '
        'c_reldes_sel
        '
        Me.c_reldes_sel.AutoSize = True
        Me.c_reldes_sel.Checked = True
        Me.c_reldes_sel.Location = New System.Drawing.Point(6, 22)
        Me.c_reldes_sel.Name = "c_reldes_sel"
        Me.c_reldes_sel.Size = New System.Drawing.Size(143, 17)
        Me.c_reldes_sel.TabIndex = 7
        Me.c_reldes_sel.TabStop = True
        Me.c_reldes_sel.Text = "Solo metodo selezionato."
        Me.c_tip.SetToolTip(Me.c_reldes_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezion" & _
        "ato")
        Me.c_reldes_sel.UseVisualStyleBackColor = True
        '
        'c_reldes_gen
        '
        Me.c_reldes_gen.AutoSize = True
        Me.c_reldes_gen.Location = New System.Drawing.Point(180, 22)
        Me.c_reldes_gen.Name = "c_reldes_gen"
        Me.c_reldes_gen.Size = New System.Drawing.Size(113, 17)
        Me.c_reldes_gen.TabIndex = 6
        Me.c_reldes_gen.Text = "Tutti i metodi attivi."
        Me.c_tip.SetToolTip(Me.c_reldes_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo attivi")
        Me.c_reldes_gen.UseVisualStyleBackColor = True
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
        Me.c_tip.SetToolTip(Me.c_relpor_sel, "Visualizza la relazione solo per il")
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
        Me.c_tip.SetToolTip(Me.c_relido_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezion" & _
        "ato")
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
        Me.c_splc.TabIndex = 4
        '
        'c_tab
        '
        Me.c_tab.Controls.Add(Me.c_tab_asseg)
        Me.c_tab.Controls.Add(Me.c_tab_linea)
        Me.c_tab.Controls.Add(Me.c_tab_palto)
        Me.c_tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab.ImageList = Me.c_imlsem
        Me.c_tab.Location = New System.Drawing.Point(0, 0)
        Me.c_tab.Multiline = True
        Me.c_tab.Name = "c_tab"
        Me.c_tab.SelectedIndex = 0
        Me.c_tab.Size = New System.Drawing.Size(410, 415)
        Me.c_tab.SizeMode = System.Windows.Forms.TabSizeMode.FillToRight
        Me.c_tab.TabIndex = 0
        '
        'c_tab_asseg
        '
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_sem)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_des)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_gb0)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_coe)
        Me.c_tab_asseg.Controls.Add(Me.c_asseg_tit)
        Me.c_tab_asseg.ImageIndex = 1
        Me.c_tab_asseg.Location = New System.Drawing.Point(4, 23)
        Me.c_tab_asseg.Name = "c_tab_asseg"
        Me.c_tab_asseg.Size = New System.Drawing.Size(402, 388)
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
        'c_asseg_gb0
        '
        Me.c_asseg_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_lb0)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_kso)
        Me.c_asseg_gb0.Location = New System.Drawing.Point(6, 95)
        Me.c_asseg_gb0.Name = "c_asseg_gb0"
        Me.c_asseg_gb0.Size = New System.Drawing.Size(390, 50)
        Me.c_asseg_gb0.TabIndex = 30
        Me.c_asseg_gb0.TabStop = False
        Me.c_asseg_gb0.Text = "Resistenza laterale in compressione"
        '
        'c_asseg_lb0
        '
        Me.c_asseg_lb0.AutoSize = True
        Me.c_asseg_lb0.Location = New System.Drawing.Point(6, 21)
        Me.c_asseg_lb0.Name = "c_asseg_lb0"
        Me.c_asseg_lb0.Size = New System.Drawing.Size(149, 13)
        Me.c_asseg_lb0.TabIndex = 29
        Me.c_asseg_lb0.Text = "Modulo di reazione orizzontale"
        '
        'c_asseg_kso
        '
        Me.c_asseg_kso.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_kso.Location = New System.Drawing.Point(284, 19)
        Me.c_asseg_kso.Name = "c_asseg_kso"
        Me.c_asseg_kso.NumGrandezza = New MideVan.UMisGrandezza("", CType(10, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_asseg_kso.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_asseg_kso.Size = New System.Drawing.Size(100, 20)
        Me.c_asseg_kso.TabIndex = 26
        '
        'c_tab_linea
        '
        Me.c_tab_linea.Controls.Add(Me.c_linea_mk1)
        Me.c_tab_linea.Controls.Add(Me.c_linea_mk)
        Me.c_tab_linea.Controls.Add(Me.c_linea_sem)
        Me.c_tab_linea.Controls.Add(Me.c_linea_mk0)
        Me.c_tab_linea.Controls.Add(Me.c_linea_des)
        Me.c_tab_linea.Controls.Add(Me.c_linea_coe)
        Me.c_tab_linea.Controls.Add(Me.c_linea_img)
        Me.c_tab_linea.Controls.Add(Me.c_linea_tit)
        Me.c_tab_linea.ImageIndex = 1
        Me.c_tab_linea.Location = New System.Drawing.Point(4, 23)
        Me.c_tab_linea.Name = "c_tab_linea"
        Me.c_tab_linea.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_linea.Size = New System.Drawing.Size(402, 388)
        Me.c_tab_linea.TabIndex = 0
        Me.c_tab_linea.Tag = "2"
        Me.c_tab_linea.Text = "Lineare"
        Me.c_tab_linea.UseVisualStyleBackColor = True
        '
        'c_linea_mk1
        '
        Me.c_linea_mk1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_linea_mk1.Controls.Add(Me.c_linea_ki)
        Me.c_linea_mk1.Controls.Add(Me.c_linea_mk1_lb0)
        Me.c_linea_mk1.Location = New System.Drawing.Point(6, 249)
        Me.c_linea_mk1.Name = "c_linea_mk1"
        Me.c_linea_mk1.Size = New System.Drawing.Size(390, 59)
        Me.c_linea_mk1.TabIndex = 43
        Me.c_linea_mk1.TabStop = False
        Me.c_linea_mk1.Text = "Opzioni per relazione con classificazione del terreno"
        '
        'c_linea_ki
        '
        Me.c_linea_ki.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_linea_ki.Location = New System.Drawing.Point(324, 22)
        Me.c_linea_ki.Name = "c_linea_ki"
        Me.c_linea_ki.Size = New System.Drawing.Size(60, 20)
        Me.c_linea_ki.TabIndex = 24
        '
        'c_linea_mk1_lb0
        '
        Me.c_linea_mk1_lb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_linea_mk1_lb0.Location = New System.Drawing.Point(6, 21)
        Me.c_linea_mk1_lb0.Name = "c_linea_mk1_lb0"
        Me.c_linea_mk1_lb0.Size = New System.Drawing.Size(312, 32)
        Me.c_linea_mk1_lb0.TabIndex = 23
        Me.c_linea_mk1_lb0.Text = "Percentuale del valore indicativo utilizzato, tra il valore minimo e massimo."
        '
        'c_linea_mk
        '
        Me.c_linea_mk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_linea_mk.Controls.Add(Me.c_linea_mks_0)
        Me.c_linea_mk.Controls.Add(Me.c_linea_mks_1)
        Me.c_linea_mk.Location = New System.Drawing.Point(6, 95)
        Me.c_linea_mk.Name = "c_linea_mk"
        Me.c_linea_mk.Size = New System.Drawing.Size(390, 67)
        Me.c_linea_mk.TabIndex = 42
        Me.c_linea_mk.TabStop = False
        Me.c_linea_mk.Text = "Metodo di calcolo del modulo di reazione"
        '
        'c_linea_mks_0
        '
        Me.c_linea_mks_0.AutoSize = True
        Me.c_linea_mks_0.Location = New System.Drawing.Point(6, 19)
        Me.c_linea_mks_0.Name = "c_linea_mks_0"
        Me.c_linea_mks_0.Size = New System.Drawing.Size(226, 17)
        Me.c_linea_mks_0.TabIndex = 1
        Me.c_linea_mks_0.TabStop = True
        Me.c_linea_mks_0.Text = "Con costante A e coefficiente B assegnati."
        Me.c_linea_mks_0.UseVisualStyleBackColor = True
        '
        'c_linea_mks_1
        '
        Me.c_linea_mks_1.AutoSize = True
        Me.c_linea_mks_1.Location = New System.Drawing.Point(6, 42)
        Me.c_linea_mks_1.Name = "c_linea_mks_1"
        Me.c_linea_mks_1.Size = New System.Drawing.Size(323, 17)
        Me.c_linea_mks_1.TabIndex = 0
        Me.c_linea_mks_1.TabStop = True
        Me.c_linea_mks_1.Text = "Con parametri indicativi ricavati dalla classificazione del terreno."
        Me.c_linea_mks_1.UseVisualStyleBackColor = True
        '
        'c_linea_sem
        '
        Me.c_linea_sem.ImageIndex = 1
        Me.c_linea_sem.ImageList = Me.c_imlsem
        Me.c_linea_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_linea_sem.Name = "c_linea_sem"
        Me.c_linea_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_linea_sem.TabIndex = 36
        '
        'c_linea_mk0
        '
        Me.c_linea_mk0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_linea_mk0.Controls.Add(Me.c_linea_mk0_lb1)
        Me.c_linea_mk0.Controls.Add(Me.c_linea_cb)
        Me.c_linea_mk0.Controls.Add(Me.c_linea_mk0_lb0)
        Me.c_linea_mk0.Controls.Add(Me.c_linea_ta)
        Me.c_linea_mk0.Location = New System.Drawing.Point(6, 168)
        Me.c_linea_mk0.Name = "c_linea_mk0"
        Me.c_linea_mk0.Size = New System.Drawing.Size(390, 75)
        Me.c_linea_mk0.TabIndex = 34
        Me.c_linea_mk0.TabStop = False
        Me.c_linea_mk0.Text = "Valori di A e B assegnati"
        '
        'c_linea_mk0_lb1
        '
        Me.c_linea_mk0_lb1.AutoSize = True
        Me.c_linea_mk0_lb1.Location = New System.Drawing.Point(6, 47)
        Me.c_linea_mk0_lb1.Name = "c_linea_mk0_lb1"
        Me.c_linea_mk0_lb1.Size = New System.Drawing.Size(236, 13)
        Me.c_linea_mk0_lb1.TabIndex = 33
        Me.c_linea_mk0_lb1.Text = "Variazione del modulo di reazione orizzontale (B)."
        '
        'c_linea_cb
        '
        Me.c_linea_cb.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_linea_cb.Location = New System.Drawing.Point(284, 45)
        Me.c_linea_cb.Name = "c_linea_cb"
        Me.c_linea_cb.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_linea_cb.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_linea_cb.Size = New System.Drawing.Size(100, 20)
        Me.c_linea_cb.TabIndex = 32
        '
        'c_linea_mk0_lb0
        '
        Me.c_linea_mk0_lb0.AutoSize = True
        Me.c_linea_mk0_lb0.Location = New System.Drawing.Point(6, 21)
        Me.c_linea_mk0_lb0.Name = "c_linea_mk0_lb0"
        Me.c_linea_mk0_lb0.Size = New System.Drawing.Size(202, 13)
        Me.c_linea_mk0_lb0.TabIndex = 31
        Me.c_linea_mk0_lb0.Text = "Modulo di reazione orizzontale iniziale (A)."
        '
        'c_linea_ta
        '
        Me.c_linea_ta.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_linea_ta.Location = New System.Drawing.Point(284, 19)
        Me.c_linea_ta.Name = "c_linea_ta"
        Me.c_linea_ta.NumGrandezza = New MideVan.UMisGrandezza("", CType(10, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_linea_ta.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_linea_ta.Size = New System.Drawing.Size(100, 20)
        Me.c_linea_ta.TabIndex = 30
        '
        'c_linea_des
        '
        Me.c_linea_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_linea_des.Location = New System.Drawing.Point(118, 29)
        Me.c_linea_des.Multiline = True
        Me.c_linea_des.Name = "c_linea_des"
        Me.c_linea_des.ReadOnly = True
        Me.c_linea_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_linea_des.Size = New System.Drawing.Size(278, 60)
        Me.c_linea_des.TabIndex = 33
        '
        'c_linea_img
        '
        Me.c_linea_img.Image = CType(resources.GetObject("c_linea_img.Image"), System.Drawing.Image)
        Me.c_linea_img.Location = New System.Drawing.Point(6, 29)
        Me.c_linea_img.Name = "c_linea_img"
        Me.c_linea_img.Size = New System.Drawing.Size(106, 60)
        Me.c_linea_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_linea_img.TabIndex = 9
        Me.c_linea_img.TabStop = False
        '
        'c_tab_palto
        '
        Me.c_tab_palto.Controls.Add(Me.c_palto_men)
        Me.c_tab_palto.Controls.Add(Me.c_palto_mkl)
        Me.c_tab_palto.Controls.Add(Me.c_palto_sem)
        Me.c_tab_palto.Controls.Add(Me.c_palto_des)
        Me.c_tab_palto.Controls.Add(Me.c_palto_coe)
        Me.c_tab_palto.Controls.Add(Me.c_palto_img)
        Me.c_tab_palto.Controls.Add(Me.c_palto_tit)
        Me.c_tab_palto.ImageIndex = 1
        Me.c_tab_palto.Location = New System.Drawing.Point(4, 23)
        Me.c_tab_palto.Name = "c_tab_palto"
        Me.c_tab_palto.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_palto.Size = New System.Drawing.Size(402, 388)
        Me.c_tab_palto.TabIndex = 1
        Me.c_tab_palto.Tag = "3"
        Me.c_tab_palto.Text = "Palmer e Thompson"
        Me.c_tab_palto.UseVisualStyleBackColor = True
        '
        'c_palto_men
        '
        Me.c_palto_men.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_palto_men.Controls.Add(Me.c_palto_en)
        Me.c_palto_men.Controls.Add(Me.c_palto_men_0)
        Me.c_palto_men.Controls.Add(Me.c_palto_men_1)
        Me.c_palto_men.Location = New System.Drawing.Point(6, 177)
        Me.c_palto_men.Name = "c_palto_men"
        Me.c_palto_men.Size = New System.Drawing.Size(390, 75)
        Me.c_palto_men.TabIndex = 44
        Me.c_palto_men.TabStop = False
        Me.c_palto_men.Text = "Metodo di calcolo del'esponente n"
        '
        'c_palto_en
        '
        Me.c_palto_en.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_palto_en.Location = New System.Drawing.Point(284, 18)
        Me.c_palto_en.Name = "c_palto_en"
        Me.c_palto_en.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_palto_en.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_palto_en.Size = New System.Drawing.Size(100, 20)
        Me.c_palto_en.TabIndex = 31
        '
        'c_palto_men_0
        '
        Me.c_palto_men_0.AutoSize = True
        Me.c_palto_men_0.Location = New System.Drawing.Point(6, 19)
        Me.c_palto_men_0.Name = "c_palto_men_0"
        Me.c_palto_men_0.Size = New System.Drawing.Size(167, 17)
        Me.c_palto_men_0.TabIndex = 1
        Me.c_palto_men_0.TabStop = True
        Me.c_palto_men_0.Text = "Utilizza il seguente valore di n:"
        Me.c_palto_men_0.UseVisualStyleBackColor = True
        '
        'c_palto_men_1
        '
        Me.c_palto_men_1.AutoSize = True
        Me.c_palto_men_1.Location = New System.Drawing.Point(6, 44)
        Me.c_palto_men_1.Name = "c_palto_men_1"
        Me.c_palto_men_1.Size = New System.Drawing.Size(326, 17)
        Me.c_palto_men_1.TabIndex = 0
        Me.c_palto_men_1.TabStop = True
        Me.c_palto_men_1.Text = "Ricava un valore indicativo di n dalla classificazione del terreno."
        Me.c_palto_men_1.UseVisualStyleBackColor = True
        '
        'c_palto_mkl
        '
        Me.c_palto_mkl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_palto_mkl.Controls.Add(Me.c_palto_kl)
        Me.c_palto_mkl.Controls.Add(Me.c_palto_mkl_0)
        Me.c_palto_mkl.Controls.Add(Me.c_palto_mkl_1)
        Me.c_palto_mkl.Location = New System.Drawing.Point(6, 96)
        Me.c_palto_mkl.Name = "c_palto_mkl"
        Me.c_palto_mkl.Size = New System.Drawing.Size(390, 75)
        Me.c_palto_mkl.TabIndex = 43
        Me.c_palto_mkl.TabStop = False
        Me.c_palto_mkl.Text = "Metodo di calcolo del modulo di reazione alla base kl"
        '
        'c_palto_kl
        '
        Me.c_palto_kl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_palto_kl.Location = New System.Drawing.Point(284, 18)
        Me.c_palto_kl.Name = "c_palto_kl"
        Me.c_palto_kl.NumGrandezza = New MideVan.UMisGrandezza("", CType(10, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_palto_kl.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_palto_kl.Size = New System.Drawing.Size(100, 20)
        Me.c_palto_kl.TabIndex = 31
        '
        'c_palto_mkl_0
        '
        Me.c_palto_mkl_0.AutoSize = True
        Me.c_palto_mkl_0.Location = New System.Drawing.Point(6, 19)
        Me.c_palto_mkl_0.Name = "c_palto_mkl_0"
        Me.c_palto_mkl_0.Size = New System.Drawing.Size(169, 17)
        Me.c_palto_mkl_0.TabIndex = 1
        Me.c_palto_mkl_0.TabStop = True
        Me.c_palto_mkl_0.Text = "Utilizza il seguente valore di kl:"
        Me.c_palto_mkl_0.UseVisualStyleBackColor = True
        '
        'c_palto_mkl_1
        '
        Me.c_palto_mkl_1.AutoSize = True
        Me.c_palto_mkl_1.Location = New System.Drawing.Point(6, 44)
        Me.c_palto_mkl_1.Name = "c_palto_mkl_1"
        Me.c_palto_mkl_1.Size = New System.Drawing.Size(328, 17)
        Me.c_palto_mkl_1.TabIndex = 0
        Me.c_palto_mkl_1.TabStop = True
        Me.c_palto_mkl_1.Text = "Ricava un valore indicativo di kl dalla classificazione del terreno."
        Me.c_palto_mkl_1.UseVisualStyleBackColor = True
        '
        'c_palto_sem
        '
        Me.c_palto_sem.ImageIndex = 1
        Me.c_palto_sem.ImageList = Me.c_imlsem
        Me.c_palto_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_palto_sem.Name = "c_palto_sem"
        Me.c_palto_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_palto_sem.TabIndex = 37
        '
        'c_palto_des
        '
        Me.c_palto_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_palto_des.Location = New System.Drawing.Point(117, 29)
        Me.c_palto_des.Multiline = True
        Me.c_palto_des.Name = "c_palto_des"
        Me.c_palto_des.ReadOnly = True
        Me.c_palto_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_palto_des.Size = New System.Drawing.Size(279, 61)
        Me.c_palto_des.TabIndex = 34
        '
        'c_palto_img
        '
        Me.c_palto_img.Image = CType(resources.GetObject("c_palto_img.Image"), System.Drawing.Image)
        Me.c_palto_img.Location = New System.Drawing.Point(6, 29)
        Me.c_palto_img.Name = "c_palto_img"
        Me.c_palto_img.Size = New System.Drawing.Size(105, 61)
        Me.c_palto_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_palto_img.TabIndex = 10
        Me.c_palto_img.TabStop = False
        '
        'c_pan0
        '
        Me.c_pan0.Controls.Add(Me.c_mcp)
        Me.c_pan0.Controls.Add(Me.c_att_n)
        Me.c_pan0.Controls.Add(Me.c_att_t)
        Me.c_pan0.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_pan0.Location = New System.Drawing.Point(0, 415)
        Me.c_pan0.Name = "c_pan0"
        Me.c_pan0.Size = New System.Drawing.Size(410, 35)
        Me.c_pan0.TabIndex = 1
        '
        'c_web
        '
        Me.c_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_web.Location = New System.Drawing.Point(0, 100)
        Me.c_web.MinimumSize = New System.Drawing.Size(20, 20)
        Me.c_web.Name = "c_web"
        Me.c_web.Size = New System.Drawing.Size(336, 315)
        Me.c_web.TabIndex = 0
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
        Me.c_pan1.TabIndex = 5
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
        Me.c_webtab.TabIndex = 2
        '
        'c_webtab_des
        '
        Me.c_webtab_des.Controls.Add(Me.c_reldes_sel)
        Me.c_webtab_des.Controls.Add(Me.c_reldes_gen)
        Me.c_webtab_des.Controls.Add(Me.c_reldes_int)
        Me.c_webtab_des.Controls.Add(Me.Label19)
        Me.c_webtab_des.ImageIndex = 0
        Me.c_webtab_des.Location = New System.Drawing.Point(4, 23)
        Me.c_webtab_des.Name = "c_webtab_des"
        Me.c_webtab_des.Size = New System.Drawing.Size(328, 73)
        Me.c_webtab_des.TabIndex = 4
        Me.c_webtab_des.Text = "Descrizione"
        Me.c_webtab_des.UseVisualStyleBackColor = True
        '
        'c_reldes_int
        '
        Me.c_reldes_int.AutoSize = True
        Me.c_reldes_int.Checked = True
        Me.c_reldes_int.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_reldes_int.Location = New System.Drawing.Point(6, 45)
        Me.c_reldes_int.Name = "c_reldes_int"
        Me.c_reldes_int.Size = New System.Drawing.Size(83, 17)
        Me.c_reldes_int.TabIndex = 5
        Me.c_reldes_int.Text = "Intestazione"
        Me.c_reldes_int.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 6)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(216, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Descrizione dettagliata dei metodi di calcolo."
        '
        'c_webtab_por
        '
        Me.c_webtab_por.Controls.Add(Me.Label20)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_ria)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_int)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_sel)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_gen)
        Me.c_webtab_por.ImageIndex = 1
        Me.c_webtab_por.Location = New System.Drawing.Point(4, 23)
        Me.c_webtab_por.Name = "c_webtab_por"
        Me.c_webtab_por.Size = New System.Drawing.Size(328, 73)
        Me.c_webtab_por.TabIndex = 2
        Me.c_webtab_por.Text = "Rigidezza"
        Me.c_webtab_por.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 6)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(220, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Esegue un esempio di calcolo della rigidezza."
        '
        'c_relpor_ria
        '
        Me.c_relpor_ria.AutoSize = True
        Me.c_relpor_ria.Checked = True
        Me.c_relpor_ria.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_relpor_ria.Location = New System.Drawing.Point(103, 45)
        Me.c_relpor_ria.Name = "c_relpor_ria"
        Me.c_relpor_ria.Size = New System.Drawing.Size(73, 17)
        Me.c_relpor_ria.TabIndex = 5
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
        Me.c_relpor_int.TabIndex = 4
        Me.c_relpor_int.Text = "Intestazione"
        Me.c_relpor_int.UseVisualStyleBackColor = True
        '
        'c_webtab_ido
        '
        Me.c_webtab_ido.Controls.Add(Me.Label21)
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
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(3, 6)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(271, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Idoneità di un metodo per un certo tipo di palo e terreno."
        '
        'c_tim
        '
        '
        'CtrPaloKs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_splc)
        Me.Name = "CtrPaloKs"
        Me.Size = New System.Drawing.Size(750, 450)
        CType(Me.c_asseg_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_linea_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_palto_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splc.Panel1.ResumeLayout(False)
        Me.c_splc.Panel2.ResumeLayout(False)
        Me.c_splc.ResumeLayout(False)
        Me.c_tab.ResumeLayout(False)
        Me.c_tab_asseg.ResumeLayout(False)
        Me.c_tab_asseg.PerformLayout()
        Me.c_asseg_gb0.ResumeLayout(False)
        Me.c_asseg_gb0.PerformLayout()
        Me.c_tab_linea.ResumeLayout(False)
        Me.c_tab_linea.PerformLayout()
        Me.c_linea_mk1.ResumeLayout(False)
        CType(Me.c_linea_ki, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_linea_mk.ResumeLayout(False)
        Me.c_linea_mk.PerformLayout()
        Me.c_linea_mk0.ResumeLayout(False)
        Me.c_linea_mk0.PerformLayout()
        CType(Me.c_linea_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_palto.ResumeLayout(False)
        Me.c_tab_palto.PerformLayout()
        Me.c_palto_men.ResumeLayout(False)
        Me.c_palto_men.PerformLayout()
        Me.c_palto_mkl.ResumeLayout(False)
        Me.c_palto_mkl.PerformLayout()
        CType(Me.c_palto_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_pan0.ResumeLayout(False)
        Me.c_pan1.ResumeLayout(False)
        Me.c_pan1.PerformLayout()
        Me.c_webtab.ResumeLayout(False)
        Me.c_webtab_des.ResumeLayout(False)
        Me.c_webtab_des.PerformLayout()
        Me.c_webtab_por.ResumeLayout(False)
        Me.c_webtab_por.PerformLayout()
        Me.c_webtab_ido.ResumeLayout(False)
        Me.c_webtab_ido.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_webiml As System.Windows.Forms.ImageList
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_asseg_coe As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_asseg_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_linea_coe As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_linea_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_palto_coe As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_palto_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_mcp As System.Windows.Forms.ComboBox
    Friend WithEvents c_att_n As System.Windows.Forms.Button
    Friend WithEvents c_att_t As System.Windows.Forms.Button
    Friend WithEvents c_wiz_usm As System.Windows.Forms.CheckBox
    Friend WithEvents c_wiz_ese As System.Windows.Forms.Button
    Friend WithEvents c_ese_con As System.Windows.Forms.Button
    Friend WithEvents c_wiz_liv As System.Windows.Forms.ComboBox
    Friend WithEvents c_reldes_sel As System.Windows.Forms.RadioButton
    Friend WithEvents c_reldes_gen As System.Windows.Forms.RadioButton
    Friend WithEvents c_relpor_sel As System.Windows.Forms.RadioButton
    Friend WithEvents c_relpor_gen As System.Windows.Forms.RadioButton
    Friend WithEvents c_relido_sel As System.Windows.Forms.RadioButton
    Friend WithEvents c_relido_gen As System.Windows.Forms.RadioButton
    Friend WithEvents c_imlsem As System.Windows.Forms.ImageList
    Friend WithEvents c_splc As System.Windows.Forms.SplitContainer
    Friend WithEvents c_tab As System.Windows.Forms.TabControl
    Friend WithEvents c_tab_asseg As System.Windows.Forms.TabPage
    Friend WithEvents c_asseg_sem As System.Windows.Forms.Label
    Friend WithEvents c_asseg_des As System.Windows.Forms.TextBox
    Friend WithEvents c_asseg_gb0 As System.Windows.Forms.GroupBox
    Friend WithEvents c_asseg_lb0 As System.Windows.Forms.Label
    Friend WithEvents c_asseg_kso As MideVan.CtrNumero
    Friend WithEvents c_tab_linea As System.Windows.Forms.TabPage
    Friend WithEvents c_linea_sem As System.Windows.Forms.Label
    Friend WithEvents c_linea_mk0 As System.Windows.Forms.GroupBox
    Friend WithEvents c_linea_des As System.Windows.Forms.TextBox
    Friend WithEvents c_linea_img As System.Windows.Forms.PictureBox
    Friend WithEvents c_tab_palto As System.Windows.Forms.TabPage
    Friend WithEvents c_palto_sem As System.Windows.Forms.Label
    Friend WithEvents c_palto_des As System.Windows.Forms.TextBox
    Friend WithEvents c_palto_img As System.Windows.Forms.PictureBox
    Friend WithEvents c_pan0 As System.Windows.Forms.Panel
    Friend WithEvents c_web As System.Windows.Forms.WebBrowser
    Friend WithEvents c_pan1 As System.Windows.Forms.Panel
    Friend WithEvents c_webtab As System.Windows.Forms.TabControl
    Friend WithEvents c_webtab_des As System.Windows.Forms.TabPage
    Friend WithEvents c_reldes_int As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents c_webtab_por As System.Windows.Forms.TabPage
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents c_relpor_ria As System.Windows.Forms.CheckBox
    Friend WithEvents c_relpor_int As System.Windows.Forms.CheckBox
    Friend WithEvents c_webtab_ido As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents c_tim As System.Windows.Forms.Timer
    Friend WithEvents c_linea_mk As System.Windows.Forms.GroupBox
    Friend WithEvents c_linea_mks_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_linea_mks_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_linea_mk0_lb0 As System.Windows.Forms.Label
    Friend WithEvents c_linea_ta As MideVan.CtrNumero
    Friend WithEvents c_linea_mk1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_linea_ki As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_linea_mk1_lb0 As System.Windows.Forms.Label
    Friend WithEvents c_linea_mk0_lb1 As System.Windows.Forms.Label
    Friend WithEvents c_linea_cb As MideVan.CtrNumero
    Friend WithEvents c_palto_mkl As System.Windows.Forms.GroupBox
    Friend WithEvents c_palto_mkl_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_palto_mkl_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_palto_kl As MideVan.CtrNumero
    Friend WithEvents c_palto_men As System.Windows.Forms.GroupBox
    Friend WithEvents c_palto_en As MideVan.CtrNumero
    Friend WithEvents c_palto_men_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_palto_men_1 As System.Windows.Forms.RadioButton

End Class
