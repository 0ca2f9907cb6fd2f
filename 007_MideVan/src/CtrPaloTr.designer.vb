<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrPaloTr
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrPaloTr))
        Me.c_splc = New System.Windows.Forms.SplitContainer()
        Me.c_tab = New System.Windows.Forms.TabControl()
        Me.c_tab_asseg = New System.Windows.Forms.TabPage()
        Me.c_asseg_sem = New System.Windows.Forms.Label()
        Me.c_imlsem = New System.Windows.Forms.ImageList(Me.components)
        Me.c_asseg_des = New System.Windows.Forms.TextBox()
        Me.c_asseg_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_asseg_lb0 = New System.Windows.Forms.Label()
        Me.c_asseg_plc = New MideVan.CtrNumero()
        Me.c_asseg_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_asseg_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_coesi = New System.Windows.Forms.TabPage()
        Me.c_coesi_sem = New System.Windows.Forms.Label()
        Me.c_gener_gb0 = New System.Windows.Forms.GroupBox()
        Me.c_coesi_dp = New System.Windows.Forms.NumericUpDown()
        Me.c_coesi_kc = New System.Windows.Forms.NumericUpDown()
        Me.c_gener_lb2 = New System.Windows.Forms.Label()
        Me.c_gener_lb1 = New System.Windows.Forms.Label()
        Me.c_coesi_des = New System.Windows.Forms.TextBox()
        Me.c_coesi_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_coesi_img = New System.Windows.Forms.PictureBox()
        Me.c_coesi_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_brhan = New System.Windows.Forms.TabPage()
        Me.c_brhan_sem = New System.Windows.Forms.Label()
        Me.c_brhan_des = New System.Windows.Forms.TextBox()
        Me.c_brhan_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_brhan_img = New System.Windows.Forms.PictureBox()
        Me.c_brhan_tit = New System.Windows.Forms.CheckBox()
        Me.c_tab_broms = New System.Windows.Forms.TabPage()
        Me.c_kulha_gb1 = New System.Windows.Forms.GroupBox()
        Me.c_broms_mc_2 = New System.Windows.Forms.RadioButton()
        Me.c_broms_mc_0 = New System.Windows.Forms.RadioButton()
        Me.c_broms_mc_1 = New System.Windows.Forms.RadioButton()
        Me.c_broms_sem = New System.Windows.Forms.Label()
        Me.c_broms_des = New System.Windows.Forms.TextBox()
        Me.c_broms_coe = New System.Windows.Forms.NumericUpDown()
        Me.c_broms_img = New System.Windows.Forms.PictureBox()
        Me.c_broms_tit = New System.Windows.Forms.CheckBox()
        Me.c_pan0 = New System.Windows.Forms.Panel()
        Me.c_mcp = New System.Windows.Forms.ComboBox()
        Me.c_att_n = New System.Windows.Forms.Button()
        Me.c_att_t = New System.Windows.Forms.Button()
        Me.c_web = New System.Windows.Forms.WebBrowser()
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
        Me.Label19 = New System.Windows.Forms.Label()
        Me.c_webtab_por = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.c_relpor_ria = New System.Windows.Forms.CheckBox()
        Me.c_relpor_int = New System.Windows.Forms.CheckBox()
        Me.c_relpor_sel = New System.Windows.Forms.RadioButton()
        Me.c_relpor_gen = New System.Windows.Forms.RadioButton()
        Me.c_webtab_ido = New System.Windows.Forms.TabPage()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.c_relido_sel = New System.Windows.Forms.RadioButton()
        Me.c_relido_gen = New System.Windows.Forms.RadioButton()
        Me.c_webiml = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tim = New System.Windows.Forms.Timer(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.c_splc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splc.Panel1.SuspendLayout()
        Me.c_splc.Panel2.SuspendLayout()
        Me.c_splc.SuspendLayout()
        Me.c_tab.SuspendLayout()
        Me.c_tab_asseg.SuspendLayout()
        Me.c_asseg_gb0.SuspendLayout()
        CType(Me.c_asseg_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_coesi.SuspendLayout()
        Me.c_gener_gb0.SuspendLayout()
        CType(Me.c_coesi_dp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_coesi_kc, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_coesi_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_coesi_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_brhan.SuspendLayout()
        CType(Me.c_brhan_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_brhan_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_broms.SuspendLayout()
        Me.c_kulha_gb1.SuspendLayout()
        CType(Me.c_broms_coe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_broms_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_pan0.SuspendLayout()
        Me.c_pan1.SuspendLayout()
        Me.c_webtab.SuspendLayout()
        Me.c_webtab_des.SuspendLayout()
        Me.c_webtab_por.SuspendLayout()
        Me.c_webtab_ido.SuspendLayout()
        Me.SuspendLayout()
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
        'c_tab
        '
        Me.c_tab.Controls.Add(Me.c_tab_asseg)
        Me.c_tab.Controls.Add(Me.c_tab_coesi)
        Me.c_tab.Controls.Add(Me.c_tab_brhan)
        Me.c_tab.Controls.Add(Me.c_tab_broms)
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
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_plc)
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
        Me.c_asseg_lb0.Size = New System.Drawing.Size(116, 13)
        Me.c_asseg_lb0.TabIndex = 29
        Me.c_asseg_lb0.Text = "Pressione laterale limite"
        '
        'c_asseg_plc
        '
        Me.c_asseg_plc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_plc.Location = New System.Drawing.Point(284, 19)
        Me.c_asseg_plc.Name = "c_asseg_plc"
        Me.c_asseg_plc.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Pressione, UMis.TipoDimensione.Nessuna, 1.0R)
        Me.c_asseg_plc.Size = New System.Drawing.Size(100, 20)
        Me.c_asseg_plc.TabIndex = 26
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
        Me.c_tip.SetToolTip(Me.c_asseg_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizzi l" & _
        "a media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_asseg_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_asseg_tit
        '
        Me.c_asseg_tit.AutoSize = True
        Me.c_asseg_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_asseg_tit.Name = "c_asseg_tit"
        Me.c_asseg_tit.Size = New System.Drawing.Size(217, 17)
        Me.c_asseg_tit.TabIndex = 23
        Me.c_asseg_tit.Text = "Valore della resistenza assegnato a priori"
        Me.c_tip.SetToolTip(Me.c_asseg_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_asseg_tit.UseVisualStyleBackColor = True
        '
        'c_tab_coesi
        '
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_sem)
        Me.c_tab_coesi.Controls.Add(Me.c_gener_gb0)
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_des)
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_coe)
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_img)
        Me.c_tab_coesi.Controls.Add(Me.c_coesi_tit)
        Me.c_tab_coesi.ImageIndex = 1
        Me.c_tab_coesi.Location = New System.Drawing.Point(4, 23)
        Me.c_tab_coesi.Name = "c_tab_coesi"
        Me.c_tab_coesi.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_coesi.Size = New System.Drawing.Size(402, 388)
        Me.c_tab_coesi.TabIndex = 0
        Me.c_tab_coesi.Tag = "2"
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
        Me.c_coesi_sem.TabIndex = 36
        '
        'c_gener_gb0
        '
        Me.c_gener_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_gb0.Controls.Add(Me.c_coesi_dp)
        Me.c_gener_gb0.Controls.Add(Me.c_coesi_kc)
        Me.c_gener_gb0.Controls.Add(Me.c_gener_lb2)
        Me.c_gener_gb0.Controls.Add(Me.c_gener_lb1)
        Me.c_gener_gb0.Location = New System.Drawing.Point(6, 212)
        Me.c_gener_gb0.Name = "c_gener_gb0"
        Me.c_gener_gb0.Size = New System.Drawing.Size(390, 75)
        Me.c_gener_gb0.TabIndex = 34
        Me.c_gener_gb0.TabStop = False
        Me.c_gener_gb0.Text = "Opzioni di calcolo"
        '
        'c_coesi_dp
        '
        Me.c_coesi_dp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_coesi_dp.DecimalPlaces = 1
        Me.c_coesi_dp.Location = New System.Drawing.Point(324, 19)
        Me.c_coesi_dp.Name = "c_coesi_dp"
        Me.c_coesi_dp.Size = New System.Drawing.Size(60, 20)
        Me.c_coesi_dp.TabIndex = 19
        Me.c_coesi_dp.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'c_coesi_kc
        '
        Me.c_coesi_kc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_coesi_kc.DecimalPlaces = 3
        Me.c_coesi_kc.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_coesi_kc.Location = New System.Drawing.Point(324, 45)
        Me.c_coesi_kc.Name = "c_coesi_kc"
        Me.c_coesi_kc.Size = New System.Drawing.Size(60, 20)
        Me.c_coesi_kc.TabIndex = 20
        Me.c_coesi_kc.Value = New Decimal(New Integer() {100, 0, 0, 65536})
        '
        'c_gener_lb2
        '
        Me.c_gener_lb2.AutoSize = True
        Me.c_gener_lb2.Location = New System.Drawing.Point(6, 21)
        Me.c_gener_lb2.Name = "c_gener_lb2"
        Me.c_gener_lb2.Size = New System.Drawing.Size(223, 13)
        Me.c_gener_lb2.TabIndex = 15
        Me.c_gener_lb2.Text = "Rapporto profondità critica / diametro del palo"
        '
        'c_gener_lb1
        '
        Me.c_gener_lb1.AutoSize = True
        Me.c_gener_lb1.Location = New System.Drawing.Point(6, 47)
        Me.c_gener_lb1.Name = "c_gener_lb1"
        Me.c_gener_lb1.Size = New System.Drawing.Size(161, 13)
        Me.c_gener_lb1.TabIndex = 14
        Me.c_gener_lb1.Text = "Coefficiente di resistenza laterale"
        '
        'c_coesi_des
        '
        Me.c_coesi_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_coesi_des.Location = New System.Drawing.Point(6, 149)
        Me.c_coesi_des.Multiline = True
        Me.c_coesi_des.Name = "c_coesi_des"
        Me.c_coesi_des.ReadOnly = True
        Me.c_coesi_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_coesi_des.Size = New System.Drawing.Size(390, 57)
        Me.c_coesi_des.TabIndex = 33
        '
        'c_coesi_coe
        '
        Me.c_coesi_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_coesi_coe.DecimalPlaces = 2
        Me.c_coesi_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_coesi_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_coesi_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_coesi_coe.Name = "c_coesi_coe"
        Me.c_coesi_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_coesi_coe.TabIndex = 18
        Me.c_tip.SetToolTip(Me.c_coesi_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizzi l" & _
        "a media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_coesi_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_coesi_img
        '
        Me.c_coesi_img.Image = CType(resources.GetObject("c_coesi_img.Image"), System.Drawing.Image)
        Me.c_coesi_img.Location = New System.Drawing.Point(6, 29)
        Me.c_coesi_img.Name = "c_coesi_img"
        Me.c_coesi_img.Size = New System.Drawing.Size(180, 114)
        Me.c_coesi_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_coesi_img.TabIndex = 9
        Me.c_coesi_img.TabStop = False
        '
        'c_coesi_tit
        '
        Me.c_coesi_tit.AutoSize = True
        Me.c_coesi_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_coesi_tit.Name = "c_coesi_tit"
        Me.c_coesi_tit.Size = New System.Drawing.Size(209, 17)
        Me.c_coesi_tit.TabIndex = 7
        Me.c_coesi_tit.Text = "Metodo per terreno puramente coesivo"
        Me.c_tip.SetToolTip(Me.c_coesi_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_coesi_tit.UseVisualStyleBackColor = True
        '
        'c_tab_brhan
        '
        Me.c_tab_brhan.Controls.Add(Me.c_brhan_sem)
        Me.c_tab_brhan.Controls.Add(Me.c_brhan_des)
        Me.c_tab_brhan.Controls.Add(Me.c_brhan_coe)
        Me.c_tab_brhan.Controls.Add(Me.c_brhan_img)
        Me.c_tab_brhan.Controls.Add(Me.c_brhan_tit)
        Me.c_tab_brhan.ImageIndex = 1
        Me.c_tab_brhan.Location = New System.Drawing.Point(4, 23)
        Me.c_tab_brhan.Name = "c_tab_brhan"
        Me.c_tab_brhan.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_brhan.Size = New System.Drawing.Size(402, 388)
        Me.c_tab_brhan.TabIndex = 1
        Me.c_tab_brhan.Tag = "3"
        Me.c_tab_brhan.Text = "Brinch Hansen"
        Me.c_tab_brhan.UseVisualStyleBackColor = True
        '
        'c_brhan_sem
        '
        Me.c_brhan_sem.ImageIndex = 1
        Me.c_brhan_sem.ImageList = Me.c_imlsem
        Me.c_brhan_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_brhan_sem.Name = "c_brhan_sem"
        Me.c_brhan_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_brhan_sem.TabIndex = 37
        '
        'c_brhan_des
        '
        Me.c_brhan_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_brhan_des.Location = New System.Drawing.Point(6, 68)
        Me.c_brhan_des.Multiline = True
        Me.c_brhan_des.Name = "c_brhan_des"
        Me.c_brhan_des.ReadOnly = True
        Me.c_brhan_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_brhan_des.Size = New System.Drawing.Size(390, 138)
        Me.c_brhan_des.TabIndex = 34
        '
        'c_brhan_coe
        '
        Me.c_brhan_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_brhan_coe.DecimalPlaces = 2
        Me.c_brhan_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_brhan_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_brhan_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_brhan_coe.Name = "c_brhan_coe"
        Me.c_brhan_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_brhan_coe.TabIndex = 20
        Me.c_tip.SetToolTip(Me.c_brhan_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizzi l" & _
        "a media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_brhan_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_brhan_img
        '
        Me.c_brhan_img.Image = CType(resources.GetObject("c_brhan_img.Image"), System.Drawing.Image)
        Me.c_brhan_img.Location = New System.Drawing.Point(6, 29)
        Me.c_brhan_img.Name = "c_brhan_img"
        Me.c_brhan_img.Size = New System.Drawing.Size(281, 31)
        Me.c_brhan_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_brhan_img.TabIndex = 10
        Me.c_brhan_img.TabStop = False
        '
        'c_brhan_tit
        '
        Me.c_brhan_tit.AutoSize = True
        Me.c_brhan_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_brhan_tit.Name = "c_brhan_tit"
        Me.c_brhan_tit.Size = New System.Drawing.Size(179, 17)
        Me.c_brhan_tit.TabIndex = 8
        Me.c_brhan_tit.Text = "Metodo di Brinch Hansen (1961)"
        Me.c_tip.SetToolTip(Me.c_brhan_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_brhan_tit.UseVisualStyleBackColor = True
        '
        'c_tab_broms
        '
        Me.c_tab_broms.Controls.Add(Me.c_kulha_gb1)
        Me.c_tab_broms.Controls.Add(Me.c_broms_sem)
        Me.c_tab_broms.Controls.Add(Me.c_broms_des)
        Me.c_tab_broms.Controls.Add(Me.c_broms_coe)
        Me.c_tab_broms.Controls.Add(Me.c_broms_img)
        Me.c_tab_broms.Controls.Add(Me.c_broms_tit)
        Me.c_tab_broms.ImageIndex = 1
        Me.c_tab_broms.Location = New System.Drawing.Point(4, 23)
        Me.c_tab_broms.Name = "c_tab_broms"
        Me.c_tab_broms.Size = New System.Drawing.Size(402, 388)
        Me.c_tab_broms.TabIndex = 2
        Me.c_tab_broms.Tag = "4"
        Me.c_tab_broms.Text = "Broms"
        Me.c_tab_broms.UseVisualStyleBackColor = True
        '
        'c_kulha_gb1
        '
        Me.c_kulha_gb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kulha_gb1.Controls.Add(Me.c_broms_mc_2)
        Me.c_kulha_gb1.Controls.Add(Me.c_broms_mc_0)
        Me.c_kulha_gb1.Controls.Add(Me.c_broms_mc_1)
        Me.c_kulha_gb1.Location = New System.Drawing.Point(6, 186)
        Me.c_kulha_gb1.Name = "c_kulha_gb1"
        Me.c_kulha_gb1.Size = New System.Drawing.Size(390, 90)
        Me.c_kulha_gb1.TabIndex = 39
        Me.c_kulha_gb1.TabStop = False
        Me.c_kulha_gb1.Text = "Scelta del metodo di calcolo"
        '
        'c_broms_mc_2
        '
        Me.c_broms_mc_2.AutoSize = True
        Me.c_broms_mc_2.Location = New System.Drawing.Point(6, 64)
        Me.c_broms_mc_2.Name = "c_broms_mc_2"
        Me.c_broms_mc_2.Size = New System.Drawing.Size(208, 17)
        Me.c_broms_mc_2.TabIndex = 20
        Me.c_broms_mc_2.TabStop = True
        Me.c_broms_mc_2.Text = "Metodo per terreni coerenti (limi, argille)"
        Me.c_broms_mc_2.UseVisualStyleBackColor = True
        '
        'c_broms_mc_0
        '
        Me.c_broms_mc_0.AutoSize = True
        Me.c_broms_mc_0.Location = New System.Drawing.Point(6, 19)
        Me.c_broms_mc_0.Name = "c_broms_mc_0"
        Me.c_broms_mc_0.Size = New System.Drawing.Size(220, 17)
        Me.c_broms_mc_0.TabIndex = 18
        Me.c_broms_mc_0.TabStop = True
        Me.c_broms_mc_0.Text = "Ricavato dalla classificazione del terreno."
        Me.c_broms_mc_0.UseVisualStyleBackColor = True
        '
        'c_broms_mc_1
        '
        Me.c_broms_mc_1.AutoSize = True
        Me.c_broms_mc_1.Location = New System.Drawing.Point(6, 41)
        Me.c_broms_mc_1.Name = "c_broms_mc_1"
        Me.c_broms_mc_1.Size = New System.Drawing.Size(237, 17)
        Me.c_broms_mc_1.TabIndex = 19
        Me.c_broms_mc_1.TabStop = True
        Me.c_broms_mc_1.Text = "Metodo per terreni incoerenti (ghiaie, sabbie)."
        Me.c_broms_mc_1.UseVisualStyleBackColor = True
        '
        'c_broms_sem
        '
        Me.c_broms_sem.ImageIndex = 1
        Me.c_broms_sem.ImageList = Me.c_imlsem
        Me.c_broms_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_broms_sem.Name = "c_broms_sem"
        Me.c_broms_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_broms_sem.TabIndex = 38
        '
        'c_broms_des
        '
        Me.c_broms_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_broms_des.Location = New System.Drawing.Point(6, 98)
        Me.c_broms_des.Multiline = True
        Me.c_broms_des.Name = "c_broms_des"
        Me.c_broms_des.ReadOnly = True
        Me.c_broms_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_broms_des.Size = New System.Drawing.Size(390, 82)
        Me.c_broms_des.TabIndex = 35
        '
        'c_broms_coe
        '
        Me.c_broms_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_broms_coe.DecimalPlaces = 2
        Me.c_broms_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_broms_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_broms_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_broms_coe.Name = "c_broms_coe"
        Me.c_broms_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_broms_coe.TabIndex = 21
        Me.c_tip.SetToolTip(Me.c_broms_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizzi l" & _
        "a media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_broms_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_broms_img
        '
        Me.c_broms_img.Image = CType(resources.GetObject("c_broms_img.Image"), System.Drawing.Image)
        Me.c_broms_img.Location = New System.Drawing.Point(6, 29)
        Me.c_broms_img.Name = "c_broms_img"
        Me.c_broms_img.Size = New System.Drawing.Size(211, 63)
        Me.c_broms_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_broms_img.TabIndex = 11
        Me.c_broms_img.TabStop = False
        '
        'c_broms_tit
        '
        Me.c_broms_tit.AutoSize = True
        Me.c_broms_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_broms_tit.Name = "c_broms_tit"
        Me.c_broms_tit.Size = New System.Drawing.Size(138, 17)
        Me.c_broms_tit.TabIndex = 9
        Me.c_broms_tit.Text = "Metodo di Broms (1964)"
        Me.c_tip.SetToolTip(Me.c_broms_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_broms_tit.UseVisualStyleBackColor = True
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
        Me.c_tip.SetToolTip(Me.c_reldes_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezionato")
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
        Me.c_webtab_por.Text = "Resistenza"
        Me.c_webtab_por.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 6)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(280, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Esegue un esempio di calcolo della resistenza trasversale."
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
        Me.c_tip.SetToolTip(Me.c_relido_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezionato")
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
        'CtrPaloTr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_splc)
        Me.Name = "CtrPaloTr"
        Me.Size = New System.Drawing.Size(750, 450)
        Me.c_splc.Panel1.ResumeLayout(False)
        Me.c_splc.Panel2.ResumeLayout(False)
        CType(Me.c_splc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splc.ResumeLayout(False)
        Me.c_tab.ResumeLayout(False)
        Me.c_tab_asseg.ResumeLayout(False)
        Me.c_tab_asseg.PerformLayout()
        Me.c_asseg_gb0.ResumeLayout(False)
        Me.c_asseg_gb0.PerformLayout()
        CType(Me.c_asseg_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_coesi.ResumeLayout(False)
        Me.c_tab_coesi.PerformLayout()
        Me.c_gener_gb0.ResumeLayout(False)
        Me.c_gener_gb0.PerformLayout()
        CType(Me.c_coesi_dp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_coesi_kc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_coesi_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_coesi_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_brhan.ResumeLayout(False)
        Me.c_tab_brhan.PerformLayout()
        CType(Me.c_brhan_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_brhan_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_broms.ResumeLayout(False)
        Me.c_tab_broms.PerformLayout()
        Me.c_kulha_gb1.ResumeLayout(False)
        Me.c_kulha_gb1.PerformLayout()
        CType(Me.c_broms_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_broms_img, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents c_splc As System.Windows.Forms.SplitContainer
    Friend WithEvents c_tab As System.Windows.Forms.TabControl
    Friend WithEvents c_tab_asseg As System.Windows.Forms.TabPage
    Friend WithEvents c_asseg_sem As System.Windows.Forms.Label
    Friend WithEvents c_asseg_des As System.Windows.Forms.TextBox
    Friend WithEvents c_asseg_gb0 As System.Windows.Forms.GroupBox
    Friend WithEvents c_asseg_lb0 As System.Windows.Forms.Label
    Friend WithEvents c_asseg_plc As MideVan.CtrNumero
    Friend WithEvents c_asseg_coe As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_asseg_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_tab_coesi As System.Windows.Forms.TabPage
    Friend WithEvents c_coesi_sem As System.Windows.Forms.Label
    Friend WithEvents c_gener_gb0 As System.Windows.Forms.GroupBox
    Friend WithEvents c_coesi_dp As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_coesi_kc As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_gener_lb2 As System.Windows.Forms.Label
    Friend WithEvents c_gener_lb1 As System.Windows.Forms.Label
    Friend WithEvents c_coesi_des As System.Windows.Forms.TextBox
    Friend WithEvents c_coesi_coe As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_coesi_img As System.Windows.Forms.PictureBox
    Friend WithEvents c_coesi_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_tab_brhan As System.Windows.Forms.TabPage
    Friend WithEvents c_brhan_sem As System.Windows.Forms.Label
    Friend WithEvents c_brhan_des As System.Windows.Forms.TextBox
    Friend WithEvents c_brhan_coe As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_brhan_img As System.Windows.Forms.PictureBox
    Friend WithEvents c_brhan_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_tab_broms As System.Windows.Forms.TabPage
    Friend WithEvents c_broms_sem As System.Windows.Forms.Label
    Friend WithEvents c_broms_des As System.Windows.Forms.TextBox
    Friend WithEvents c_broms_coe As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_broms_img As System.Windows.Forms.PictureBox
    Friend WithEvents c_broms_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_pan0 As System.Windows.Forms.Panel
    Friend WithEvents c_mcp As System.Windows.Forms.ComboBox
    Friend WithEvents c_att_n As System.Windows.Forms.Button
    Friend WithEvents c_att_t As System.Windows.Forms.Button
    Friend WithEvents c_web As System.Windows.Forms.WebBrowser
    Friend WithEvents c_pan1 As System.Windows.Forms.Panel
    Friend WithEvents c_wiz_usm As System.Windows.Forms.CheckBox
    Friend WithEvents c_wiz_ese As System.Windows.Forms.Button
    Friend WithEvents c_ese_con As System.Windows.Forms.Button
    Friend WithEvents c_wiz_liv As System.Windows.Forms.ComboBox
    Friend WithEvents c_webtab As System.Windows.Forms.TabControl
    Friend WithEvents c_webtab_des As System.Windows.Forms.TabPage
    Friend WithEvents c_reldes_sel As System.Windows.Forms.RadioButton
    Friend WithEvents c_reldes_gen As System.Windows.Forms.RadioButton
    Friend WithEvents c_reldes_int As System.Windows.Forms.CheckBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents c_webtab_por As System.Windows.Forms.TabPage
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents c_relpor_ria As System.Windows.Forms.CheckBox
    Friend WithEvents c_relpor_int As System.Windows.Forms.CheckBox
    Friend WithEvents c_relpor_sel As System.Windows.Forms.RadioButton
    Friend WithEvents c_relpor_gen As System.Windows.Forms.RadioButton
    Friend WithEvents c_webtab_ido As System.Windows.Forms.TabPage
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents c_relido_sel As System.Windows.Forms.RadioButton
    Friend WithEvents c_relido_gen As System.Windows.Forms.RadioButton
    Friend WithEvents c_kulha_gb1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_broms_mc_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_broms_mc_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_broms_mc_2 As System.Windows.Forms.RadioButton
    Friend WithEvents c_webiml As System.Windows.Forms.ImageList
    Friend WithEvents c_imlsem As System.Windows.Forms.ImageList
    Friend WithEvents c_tim As System.Windows.Forms.Timer
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
End Class
