<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrMas3Impatti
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.c_spl0 = New System.Windows.Forms.SplitContainer()
        Me.c_spl1 = New System.Windows.Forms.SplitContainer()
        Me.c_grt = New MideVan.CtrGriStringhe()
        Me.c_tab0 = New System.Windows.Forms.TabControl()
        Me.c_tab0_kart = New System.Windows.Forms.TabPage()
        Me.c_kart_mca = New System.Windows.Forms.CheckBox()
        Me.c_kart_n_txt = New System.Windows.Forms.Label()
        Me.c_kart_n = New MideVan.CtrNumero()
        Me.c_kart_y_txt = New System.Windows.Forms.Label()
        Me.c_kart_y = New MideVan.CtrNumero()
        Me.c_kart_e_txt = New System.Windows.Forms.Label()
        Me.c_kart_e = New MideVan.CtrNumero()
        Me.c_tab0_karc = New System.Windows.Forms.TabPage()
        Me.c_karc_mca = New System.Windows.Forms.CheckBox()
        Me.c_karc_n_txt = New System.Windows.Forms.Label()
        Me.c_karc_n = New MideVan.CtrNumero()
        Me.c_karc_y_txt = New System.Windows.Forms.Label()
        Me.c_karc_y = New MideVan.CtrNumero()
        Me.c_karc_e_txt = New System.Windows.Forms.Label()
        Me.c_karc_e = New MideVan.CtrNumero()
        Me.c_tab0_bert = New System.Windows.Forms.TabPage()
        Me.c_bert_mca = New System.Windows.Forms.CheckBox()
        Me.c_gamt_csi_txt = New System.Windows.Forms.Label()
        Me.c_bert_gam = New MideVan.CtrNumero()
        Me.c_bert_csi_txt = New System.Windows.Forms.Label()
        Me.c_bert_csi = New MideVan.CtrNumero()
        Me.c_tab0_yout = New System.Windows.Forms.TabPage()
        Me.c_yout_mca = New System.Windows.Forms.CheckBox()
        Me.c_yout_ks_txt = New System.Windows.Forms.Label()
        Me.c_yout_ks = New MideVan.CtrNumero()
        Me.c_tab0_your = New System.Windows.Forms.TabPage()
        Me.c_your_mca = New System.Windows.Forms.CheckBox()
        Me.c_your_qc_txt = New System.Windows.Forms.Label()
        Me.c_your_qc = New MideVan.CtrNumero()
        Me.c_your_kq_txt = New System.Windows.Forms.Label()
        Me.c_your_kq = New MideVan.CtrNumero()
        Me.c_tab0_youc = New System.Windows.Forms.TabPage()
        Me.c_youc_mca = New System.Windows.Forms.CheckBox()
        Me.c_youc_kd_txt = New System.Windows.Forms.Label()
        Me.c_youc_kd = New MideVan.CtrNumero()
        Me.c_youc_tc_txt = New System.Windows.Forms.Label()
        Me.c_youc_tc = New MideVan.CtrNumero()
        Me.c_youc_b_txt = New System.Windows.Forms.Label()
        Me.c_youc_b = New MideVan.CtrNumero()
        Me.c_youc_carm = New System.Windows.Forms.CheckBox()
        Me.c_youc_fc_txt = New System.Windows.Forms.Label()
        Me.c_youc_fc = New MideVan.CtrNumero()
        Me.c_web = New System.Windows.Forms.WebBrowser()
        Me.c_tim = New System.Windows.Forms.Timer(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl1.Panel1.SuspendLayout()
        Me.c_spl1.Panel2.SuspendLayout()
        Me.c_spl1.SuspendLayout()
        Me.c_tab0.SuspendLayout()
        Me.c_tab0_kart.SuspendLayout()
        Me.c_tab0_karc.SuspendLayout()
        Me.c_tab0_bert.SuspendLayout()
        Me.c_tab0_yout.SuspendLayout()
        Me.c_tab0_your.SuspendLayout()
        Me.c_tab0_youc.SuspendLayout()
        Me.SuspendLayout()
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
        Me.c_spl0.Panel1.Controls.Add(Me.c_spl1)
        '
        'c_spl0.Panel2
        '
        Me.c_spl0.Panel2.Controls.Add(Me.c_web)
        Me.c_spl0.Size = New System.Drawing.Size(600, 450)
        Me.c_spl0.SplitterDistance = 180
        Me.c_spl0.TabIndex = 10
        '
        'c_spl1
        '
        Me.c_spl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl1.Location = New System.Drawing.Point(0, 0)
        Me.c_spl1.Name = "c_spl1"
        '
        'c_spl1.Panel1
        '
        Me.c_spl1.Panel1.Controls.Add(Me.c_grt)
        '
        'c_spl1.Panel2
        '
        Me.c_spl1.Panel2.Controls.Add(Me.c_tab0)
        Me.c_spl1.Size = New System.Drawing.Size(600, 180)
        Me.c_spl1.SplitterDistance = 300
        Me.c_spl1.TabIndex = 2
        '
        'c_grt
        '
        Me.c_grt.AutoScroll = True
        Me.c_grt.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_grt.BackColor = System.Drawing.SystemColors.Window
        Me.c_grt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_grt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_grt.GriBloccaIntestazione = True
        Me.c_grt.GriMostraSempreSelezione = True
        Me.c_grt.Location = New System.Drawing.Point(0, 0)
        Me.c_grt.Name = "c_grt"
        Me.c_grt.Size = New System.Drawing.Size(300, 180)
        Me.c_grt.TabIndex = 1
        '
        'c_tab0
        '
        Me.c_tab0.Controls.Add(Me.c_tab0_kart)
        Me.c_tab0.Controls.Add(Me.c_tab0_karc)
        Me.c_tab0.Controls.Add(Me.c_tab0_bert)
        Me.c_tab0.Controls.Add(Me.c_tab0_yout)
        Me.c_tab0.Controls.Add(Me.c_tab0_your)
        Me.c_tab0.Controls.Add(Me.c_tab0_youc)
        Me.c_tab0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab0.Location = New System.Drawing.Point(0, 0)
        Me.c_tab0.Name = "c_tab0"
        Me.c_tab0.SelectedIndex = 0
        Me.c_tab0.Size = New System.Drawing.Size(296, 180)
        Me.c_tab0.TabIndex = 0
        '
        'c_tab0_kart
        '
        Me.c_tab0_kart.Controls.Add(Me.c_kart_mca)
        Me.c_tab0_kart.Controls.Add(Me.c_kart_n_txt)
        Me.c_tab0_kart.Controls.Add(Me.c_kart_n)
        Me.c_tab0_kart.Controls.Add(Me.c_kart_y_txt)
        Me.c_tab0_kart.Controls.Add(Me.c_kart_y)
        Me.c_tab0_kart.Controls.Add(Me.c_kart_e_txt)
        Me.c_tab0_kart.Controls.Add(Me.c_kart_e)
        Me.c_tab0_kart.Location = New System.Drawing.Point(4, 22)
        Me.c_tab0_kart.Name = "c_tab0_kart"
        Me.c_tab0_kart.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab0_kart.Size = New System.Drawing.Size(288, 154)
        Me.c_tab0_kart.TabIndex = 0
        Me.c_tab0_kart.Text = "Kar (Terreno)"
        Me.c_tab0_kart.UseVisualStyleBackColor = True
        '
        'c_kart_mca
        '
        Me.c_kart_mca.AutoSize = True
        Me.c_kart_mca.Location = New System.Drawing.Point(9, 6)
        Me.c_kart_mca.Name = "c_kart_mca"
        Me.c_kart_mca.Size = New System.Drawing.Size(194, 17)
        Me.c_kart_mca.TabIndex = 59
        Me.c_kart_mca.Text = "Utilizza questo metodo per il calcolo"
        Me.c_kart_mca.UseVisualStyleBackColor = True
        '
        'c_kart_n_txt
        '
        Me.c_kart_n_txt.AutoSize = True
        Me.c_kart_n_txt.Location = New System.Drawing.Point(6, 81)
        Me.c_kart_n_txt.Name = "c_kart_n_txt"
        Me.c_kart_n_txt.Size = New System.Drawing.Size(103, 13)
        Me.c_kart_n_txt.TabIndex = 36
        Me.c_kart_n_txt.Text = "Coefficiente di forma"
        '
        'c_kart_n
        '
        Me.c_kart_n.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kart_n.Location = New System.Drawing.Point(164, 78)
        Me.c_kart_n.Name = "c_kart_n"
        Me.c_kart_n.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_kart_n.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_kart_n.Size = New System.Drawing.Size(118, 20)
        Me.c_kart_n.TabIndex = 35
        '
        'c_kart_y_txt
        '
        Me.c_kart_y_txt.AutoSize = True
        Me.c_kart_y_txt.Location = New System.Drawing.Point(6, 55)
        Me.c_kart_y_txt.Name = "c_kart_y_txt"
        Me.c_kart_y_txt.Size = New System.Drawing.Size(109, 13)
        Me.c_kart_y_txt.TabIndex = 34
        Me.c_kart_y_txt.Text = "Res. a compr. terreno"
        '
        'c_kart_y
        '
        Me.c_kart_y.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kart_y.Location = New System.Drawing.Point(164, 52)
        Me.c_kart_y.Name = "c_kart_y"
        Me.c_kart_y.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_kart_y.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_kart_y.Size = New System.Drawing.Size(118, 20)
        Me.c_kart_y.TabIndex = 33
        '
        'c_kart_e_txt
        '
        Me.c_kart_e_txt.AutoSize = True
        Me.c_kart_e_txt.Location = New System.Drawing.Point(6, 29)
        Me.c_kart_e_txt.Name = "c_kart_e_txt"
        Me.c_kart_e_txt.Size = New System.Drawing.Size(114, 13)
        Me.c_kart_e_txt.TabIndex = 32
        Me.c_kart_e_txt.Text = "Modulo elastico masso"
        '
        'c_kart_e
        '
        Me.c_kart_e.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_kart_e.Location = New System.Drawing.Point(164, 26)
        Me.c_kart_e.Name = "c_kart_e"
        Me.c_kart_e.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_kart_e.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_kart_e.Size = New System.Drawing.Size(118, 20)
        Me.c_kart_e.TabIndex = 31
        '
        'c_tab0_karc
        '
        Me.c_tab0_karc.Controls.Add(Me.c_karc_mca)
        Me.c_tab0_karc.Controls.Add(Me.c_karc_n_txt)
        Me.c_tab0_karc.Controls.Add(Me.c_karc_n)
        Me.c_tab0_karc.Controls.Add(Me.c_karc_y_txt)
        Me.c_tab0_karc.Controls.Add(Me.c_karc_y)
        Me.c_tab0_karc.Controls.Add(Me.c_karc_e_txt)
        Me.c_tab0_karc.Controls.Add(Me.c_karc_e)
        Me.c_tab0_karc.Location = New System.Drawing.Point(4, 22)
        Me.c_tab0_karc.Name = "c_tab0_karc"
        Me.c_tab0_karc.Size = New System.Drawing.Size(288, 154)
        Me.c_tab0_karc.TabIndex = 3
        Me.c_tab0_karc.Text = "Kar (Cls)"
        Me.c_tab0_karc.UseVisualStyleBackColor = True
        '
        'c_karc_mca
        '
        Me.c_karc_mca.AutoSize = True
        Me.c_karc_mca.Location = New System.Drawing.Point(9, 6)
        Me.c_karc_mca.Name = "c_karc_mca"
        Me.c_karc_mca.Size = New System.Drawing.Size(194, 17)
        Me.c_karc_mca.TabIndex = 59
        Me.c_karc_mca.Text = "Utilizza questo metodo per il calcolo"
        Me.c_karc_mca.UseVisualStyleBackColor = True
        '
        'c_karc_n_txt
        '
        Me.c_karc_n_txt.AutoSize = True
        Me.c_karc_n_txt.Location = New System.Drawing.Point(6, 81)
        Me.c_karc_n_txt.Name = "c_karc_n_txt"
        Me.c_karc_n_txt.Size = New System.Drawing.Size(103, 13)
        Me.c_karc_n_txt.TabIndex = 42
        Me.c_karc_n_txt.Text = "Coefficiente di forma"
        '
        'c_karc_n
        '
        Me.c_karc_n.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_karc_n.Location = New System.Drawing.Point(164, 78)
        Me.c_karc_n.Name = "c_karc_n"
        Me.c_karc_n.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_karc_n.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_karc_n.Size = New System.Drawing.Size(118, 20)
        Me.c_karc_n.TabIndex = 41
        '
        'c_karc_y_txt
        '
        Me.c_karc_y_txt.AutoSize = True
        Me.c_karc_y_txt.Location = New System.Drawing.Point(6, 55)
        Me.c_karc_y_txt.Name = "c_karc_y_txt"
        Me.c_karc_y_txt.Size = New System.Drawing.Size(89, 13)
        Me.c_karc_y_txt.TabIndex = 40
        Me.c_karc_y_txt.Text = "Res. a compr. cls"
        '
        'c_karc_y
        '
        Me.c_karc_y.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_karc_y.Location = New System.Drawing.Point(164, 52)
        Me.c_karc_y.Name = "c_karc_y"
        Me.c_karc_y.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_karc_y.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_karc_y.Size = New System.Drawing.Size(118, 20)
        Me.c_karc_y.TabIndex = 39
        '
        'c_karc_e_txt
        '
        Me.c_karc_e_txt.AutoSize = True
        Me.c_karc_e_txt.Location = New System.Drawing.Point(6, 29)
        Me.c_karc_e_txt.Name = "c_karc_e_txt"
        Me.c_karc_e_txt.Size = New System.Drawing.Size(114, 13)
        Me.c_karc_e_txt.TabIndex = 38
        Me.c_karc_e_txt.Text = "Modulo elastico masso"
        '
        'c_karc_e
        '
        Me.c_karc_e.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_karc_e.Location = New System.Drawing.Point(164, 26)
        Me.c_karc_e.Name = "c_karc_e"
        Me.c_karc_e.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_karc_e.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_karc_e.Size = New System.Drawing.Size(118, 20)
        Me.c_karc_e.TabIndex = 37
        '
        'c_tab0_bert
        '
        Me.c_tab0_bert.Controls.Add(Me.c_bert_mca)
        Me.c_tab0_bert.Controls.Add(Me.c_gamt_csi_txt)
        Me.c_tab0_bert.Controls.Add(Me.c_bert_gam)
        Me.c_tab0_bert.Controls.Add(Me.c_bert_csi_txt)
        Me.c_tab0_bert.Controls.Add(Me.c_bert_csi)
        Me.c_tab0_bert.Location = New System.Drawing.Point(4, 22)
        Me.c_tab0_bert.Name = "c_tab0_bert"
        Me.c_tab0_bert.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab0_bert.Size = New System.Drawing.Size(288, 154)
        Me.c_tab0_bert.TabIndex = 1
        Me.c_tab0_bert.Text = "Berezan (Terreno)"
        Me.c_tab0_bert.UseVisualStyleBackColor = True
        '
        'c_bert_mca
        '
        Me.c_bert_mca.AutoSize = True
        Me.c_bert_mca.Location = New System.Drawing.Point(9, 6)
        Me.c_bert_mca.Name = "c_bert_mca"
        Me.c_bert_mca.Size = New System.Drawing.Size(194, 17)
        Me.c_bert_mca.TabIndex = 59
        Me.c_bert_mca.Text = "Utilizza questo metodo per il calcolo"
        Me.c_bert_mca.UseVisualStyleBackColor = True
        '
        'c_gamt_csi_txt
        '
        Me.c_gamt_csi_txt.AutoSize = True
        Me.c_gamt_csi_txt.Location = New System.Drawing.Point(6, 55)
        Me.c_gamt_csi_txt.Name = "c_gamt_csi_txt"
        Me.c_gamt_csi_txt.Size = New System.Drawing.Size(99, 13)
        Me.c_gamt_csi_txt.TabIndex = 40
        Me.c_gamt_csi_txt.Text = "Coefficiente terreno"
        '
        'c_bert_gam
        '
        Me.c_bert_gam.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bert_gam.Location = New System.Drawing.Point(164, 52)
        Me.c_bert_gam.Name = "c_bert_gam"
        Me.c_bert_gam.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_bert_gam.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_bert_gam.Size = New System.Drawing.Size(118, 20)
        Me.c_bert_gam.TabIndex = 39
        '
        'c_bert_csi_txt
        '
        Me.c_bert_csi_txt.AutoSize = True
        Me.c_bert_csi_txt.Location = New System.Drawing.Point(6, 29)
        Me.c_bert_csi_txt.Name = "c_bert_csi_txt"
        Me.c_bert_csi_txt.Size = New System.Drawing.Size(105, 13)
        Me.c_bert_csi_txt.TabIndex = 38
        Me.c_bert_csi_txt.Text = "Coefficiente distanza"
        '
        'c_bert_csi
        '
        Me.c_bert_csi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bert_csi.Location = New System.Drawing.Point(164, 26)
        Me.c_bert_csi.Name = "c_bert_csi"
        Me.c_bert_csi.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_bert_csi.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_bert_csi.Size = New System.Drawing.Size(118, 20)
        Me.c_bert_csi.TabIndex = 37
        '
        'c_tab0_yout
        '
        Me.c_tab0_yout.Controls.Add(Me.c_yout_mca)
        Me.c_tab0_yout.Controls.Add(Me.c_yout_ks_txt)
        Me.c_tab0_yout.Controls.Add(Me.c_yout_ks)
        Me.c_tab0_yout.Location = New System.Drawing.Point(4, 22)
        Me.c_tab0_yout.Name = "c_tab0_yout"
        Me.c_tab0_yout.Size = New System.Drawing.Size(288, 154)
        Me.c_tab0_yout.TabIndex = 2
        Me.c_tab0_yout.Text = "Young (Terreno)"
        Me.c_tab0_yout.UseVisualStyleBackColor = True
        '
        'c_yout_mca
        '
        Me.c_yout_mca.AutoSize = True
        Me.c_yout_mca.Location = New System.Drawing.Point(9, 6)
        Me.c_yout_mca.Name = "c_yout_mca"
        Me.c_yout_mca.Size = New System.Drawing.Size(194, 17)
        Me.c_yout_mca.TabIndex = 59
        Me.c_yout_mca.Text = "Utilizza questo metodo per il calcolo"
        Me.c_yout_mca.UseVisualStyleBackColor = True
        '
        'c_yout_ks_txt
        '
        Me.c_yout_ks_txt.AutoSize = True
        Me.c_yout_ks_txt.Location = New System.Drawing.Point(6, 29)
        Me.c_yout_ks_txt.Name = "c_yout_ks_txt"
        Me.c_yout_ks_txt.Size = New System.Drawing.Size(99, 13)
        Me.c_yout_ks_txt.TabIndex = 42
        Me.c_yout_ks_txt.Text = "Coefficiente terreno"
        '
        'c_yout_ks
        '
        Me.c_yout_ks.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_yout_ks.Location = New System.Drawing.Point(164, 26)
        Me.c_yout_ks.Name = "c_yout_ks"
        Me.c_yout_ks.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_yout_ks.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_yout_ks.Size = New System.Drawing.Size(118, 20)
        Me.c_yout_ks.TabIndex = 41
        '
        'c_tab0_your
        '
        Me.c_tab0_your.Controls.Add(Me.c_your_mca)
        Me.c_tab0_your.Controls.Add(Me.c_your_qc_txt)
        Me.c_tab0_your.Controls.Add(Me.c_your_qc)
        Me.c_tab0_your.Controls.Add(Me.c_your_kq_txt)
        Me.c_tab0_your.Controls.Add(Me.c_your_kq)
        Me.c_tab0_your.Location = New System.Drawing.Point(4, 22)
        Me.c_tab0_your.Name = "c_tab0_your"
        Me.c_tab0_your.Size = New System.Drawing.Size(288, 154)
        Me.c_tab0_your.TabIndex = 4
        Me.c_tab0_your.Text = "Young (Roccia)"
        Me.c_tab0_your.UseVisualStyleBackColor = True
        '
        'c_your_mca
        '
        Me.c_your_mca.AutoSize = True
        Me.c_your_mca.Location = New System.Drawing.Point(9, 6)
        Me.c_your_mca.Name = "c_your_mca"
        Me.c_your_mca.Size = New System.Drawing.Size(194, 17)
        Me.c_your_mca.TabIndex = 59
        Me.c_your_mca.Text = "Utilizza questo metodo per il calcolo"
        Me.c_your_mca.UseVisualStyleBackColor = True
        '
        'c_your_qc_txt
        '
        Me.c_your_qc_txt.AutoSize = True
        Me.c_your_qc_txt.Location = New System.Drawing.Point(6, 29)
        Me.c_your_qc_txt.Name = "c_your_qc_txt"
        Me.c_your_qc_txt.Size = New System.Drawing.Size(105, 13)
        Me.c_your_qc_txt.TabIndex = 46
        Me.c_your_qc_txt.Text = "Res. a compr. roccia"
        '
        'c_your_qc
        '
        Me.c_your_qc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_your_qc.Location = New System.Drawing.Point(164, 26)
        Me.c_your_qc.Name = "c_your_qc"
        Me.c_your_qc.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_your_qc.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_your_qc.Size = New System.Drawing.Size(118, 20)
        Me.c_your_qc.TabIndex = 45
        '
        'c_your_kq_txt
        '
        Me.c_your_kq_txt.AutoSize = True
        Me.c_your_kq_txt.Location = New System.Drawing.Point(6, 55)
        Me.c_your_kq_txt.Name = "c_your_kq_txt"
        Me.c_your_kq_txt.Size = New System.Drawing.Size(95, 13)
        Me.c_your_kq_txt.TabIndex = 44
        Me.c_your_kq_txt.Text = "Coefficiente roccia"
        '
        'c_your_kq
        '
        Me.c_your_kq.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_your_kq.Location = New System.Drawing.Point(164, 52)
        Me.c_your_kq.Name = "c_your_kq"
        Me.c_your_kq.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_your_kq.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_your_kq.Size = New System.Drawing.Size(118, 20)
        Me.c_your_kq.TabIndex = 43
        '
        'c_tab0_youc
        '
        Me.c_tab0_youc.Controls.Add(Me.c_youc_mca)
        Me.c_tab0_youc.Controls.Add(Me.c_youc_kd_txt)
        Me.c_tab0_youc.Controls.Add(Me.c_youc_kd)
        Me.c_tab0_youc.Controls.Add(Me.c_youc_tc_txt)
        Me.c_tab0_youc.Controls.Add(Me.c_youc_tc)
        Me.c_tab0_youc.Controls.Add(Me.c_youc_b_txt)
        Me.c_tab0_youc.Controls.Add(Me.c_youc_b)
        Me.c_tab0_youc.Controls.Add(Me.c_youc_carm)
        Me.c_tab0_youc.Controls.Add(Me.c_youc_fc_txt)
        Me.c_tab0_youc.Controls.Add(Me.c_youc_fc)
        Me.c_tab0_youc.Location = New System.Drawing.Point(4, 22)
        Me.c_tab0_youc.Name = "c_tab0_youc"
        Me.c_tab0_youc.Size = New System.Drawing.Size(288, 154)
        Me.c_tab0_youc.TabIndex = 5
        Me.c_tab0_youc.Text = "Young (Cls)"
        Me.c_tab0_youc.UseVisualStyleBackColor = True
        '
        'c_youc_mca
        '
        Me.c_youc_mca.AutoSize = True
        Me.c_youc_mca.Location = New System.Drawing.Point(9, 6)
        Me.c_youc_mca.Name = "c_youc_mca"
        Me.c_youc_mca.Size = New System.Drawing.Size(194, 17)
        Me.c_youc_mca.TabIndex = 58
        Me.c_youc_mca.Text = "Utilizza questo metodo per il calcolo"
        Me.c_youc_mca.UseVisualStyleBackColor = True
        '
        'c_youc_kd_txt
        '
        Me.c_youc_kd_txt.AutoSize = True
        Me.c_youc_kd_txt.Location = New System.Drawing.Point(6, 133)
        Me.c_youc_kd_txt.Name = "c_youc_kd_txt"
        Me.c_youc_kd_txt.Size = New System.Drawing.Size(132, 13)
        Me.c_youc_kd_txt.TabIndex = 57
        Me.c_youc_kd_txt.Text = "Rapporto vol. armatura [%]"
        '
        'c_youc_kd
        '
        Me.c_youc_kd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_youc_kd.Location = New System.Drawing.Point(164, 130)
        Me.c_youc_kd.Name = "c_youc_kd"
        Me.c_youc_kd.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_youc_kd.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_youc_kd.Size = New System.Drawing.Size(118, 20)
        Me.c_youc_kd.TabIndex = 56
        '
        'c_youc_tc_txt
        '
        Me.c_youc_tc_txt.AutoSize = True
        Me.c_youc_tc_txt.Location = New System.Drawing.Point(6, 107)
        Me.c_youc_tc_txt.Name = "c_youc_tc_txt"
        Me.c_youc_tc_txt.Size = New System.Drawing.Size(127, 13)
        Me.c_youc_tc_txt.TabIndex = 55
        Me.c_youc_tc_txt.Text = "Tempo di maturazione cls"
        '
        'c_youc_tc
        '
        Me.c_youc_tc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_youc_tc.Location = New System.Drawing.Point(164, 104)
        Me.c_youc_tc.Name = "c_youc_tc"
        Me.c_youc_tc.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Tempo, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_youc_tc.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_youc_tc.Size = New System.Drawing.Size(118, 20)
        Me.c_youc_tc.TabIndex = 54
        '
        'c_youc_b_txt
        '
        Me.c_youc_b_txt.AutoSize = True
        Me.c_youc_b_txt.Location = New System.Drawing.Point(6, 81)
        Me.c_youc_b_txt.Name = "c_youc_b_txt"
        Me.c_youc_b_txt.Size = New System.Drawing.Size(97, 13)
        Me.c_youc_b_txt.TabIndex = 53
        Me.c_youc_b_txt.Text = "Spessore cls o c.a."
        '
        'c_youc_b
        '
        Me.c_youc_b.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_youc_b.Location = New System.Drawing.Point(164, 78)
        Me.c_youc_b.Name = "c_youc_b"
        Me.c_youc_b.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_youc_b.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_youc_b.Size = New System.Drawing.Size(118, 20)
        Me.c_youc_b.TabIndex = 52
        '
        'c_youc_carm
        '
        Me.c_youc_carm.AutoSize = True
        Me.c_youc_carm.Location = New System.Drawing.Point(9, 27)
        Me.c_youc_carm.Name = "c_youc_carm"
        Me.c_youc_carm.Size = New System.Drawing.Size(196, 17)
        Me.c_youc_carm.TabIndex = 51
        Me.c_youc_carm.Text = "Presenza di armatura metallica (c.a.)"
        Me.c_youc_carm.UseVisualStyleBackColor = True
        '
        'c_youc_fc_txt
        '
        Me.c_youc_fc_txt.AutoSize = True
        Me.c_youc_fc_txt.Location = New System.Drawing.Point(6, 55)
        Me.c_youc_fc_txt.Name = "c_youc_fc_txt"
        Me.c_youc_fc_txt.Size = New System.Drawing.Size(89, 13)
        Me.c_youc_fc_txt.TabIndex = 50
        Me.c_youc_fc_txt.Text = "Res. a compr. cls"
        '
        'c_youc_fc
        '
        Me.c_youc_fc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_youc_fc.Location = New System.Drawing.Point(164, 52)
        Me.c_youc_fc.Name = "c_youc_fc"
        Me.c_youc_fc.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_youc_fc.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, Nothing)
        Me.c_youc_fc.Size = New System.Drawing.Size(118, 20)
        Me.c_youc_fc.TabIndex = 49
        '
        'c_web
        '
        Me.c_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_web.Location = New System.Drawing.Point(0, 0)
        Me.c_web.MinimumSize = New System.Drawing.Size(20, 20)
        Me.c_web.Name = "c_web"
        Me.c_web.Size = New System.Drawing.Size(600, 266)
        Me.c_web.TabIndex = 1
        '
        'CtrMas3Impatti
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_spl0)
        Me.Name = "CtrMas3Impatti"
        Me.Size = New System.Drawing.Size(600, 450)
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel2.ResumeLayout(False)
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl0.ResumeLayout(False)
        Me.c_spl1.Panel1.ResumeLayout(False)
        Me.c_spl1.Panel2.ResumeLayout(False)
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl1.ResumeLayout(False)
        Me.c_tab0.ResumeLayout(False)
        Me.c_tab0_kart.ResumeLayout(False)
        Me.c_tab0_kart.PerformLayout()
        Me.c_tab0_karc.ResumeLayout(False)
        Me.c_tab0_karc.PerformLayout()
        Me.c_tab0_bert.ResumeLayout(False)
        Me.c_tab0_bert.PerformLayout()
        Me.c_tab0_yout.ResumeLayout(False)
        Me.c_tab0_yout.PerformLayout()
        Me.c_tab0_your.ResumeLayout(False)
        Me.c_tab0_your.PerformLayout()
        Me.c_tab0_youc.ResumeLayout(False)
        Me.c_tab0_youc.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_spl0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_grt As MideVan.CtrGriStringhe
    Friend WithEvents c_web As System.Windows.Forms.WebBrowser
    Friend WithEvents c_tim As System.Windows.Forms.Timer
    Friend WithEvents c_spl1 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_tab0 As System.Windows.Forms.TabControl
    Friend WithEvents c_tab0_kart As System.Windows.Forms.TabPage
    Friend WithEvents c_tab0_bert As System.Windows.Forms.TabPage
    Friend WithEvents c_tab0_yout As System.Windows.Forms.TabPage
    Friend WithEvents c_kart_e_txt As System.Windows.Forms.Label
    Friend WithEvents c_kart_e As MideVan.CtrNumero
    Friend WithEvents c_kart_y_txt As System.Windows.Forms.Label
    Friend WithEvents c_kart_y As MideVan.CtrNumero
    Friend WithEvents c_kart_n_txt As System.Windows.Forms.Label
    Friend WithEvents c_kart_n As MideVan.CtrNumero
    Friend WithEvents c_gamt_csi_txt As System.Windows.Forms.Label
    Friend WithEvents c_bert_gam As MideVan.CtrNumero
    Friend WithEvents c_bert_csi_txt As System.Windows.Forms.Label
    Friend WithEvents c_bert_csi As MideVan.CtrNumero
    Friend WithEvents c_yout_ks_txt As System.Windows.Forms.Label
    Friend WithEvents c_yout_ks As MideVan.CtrNumero
    Friend WithEvents c_tab0_karc As System.Windows.Forms.TabPage
    Friend WithEvents c_tab0_your As System.Windows.Forms.TabPage
    Friend WithEvents c_tab0_youc As System.Windows.Forms.TabPage
    Friend WithEvents c_karc_n_txt As System.Windows.Forms.Label
    Friend WithEvents c_karc_n As MideVan.CtrNumero
    Friend WithEvents c_karc_y_txt As System.Windows.Forms.Label
    Friend WithEvents c_karc_y As MideVan.CtrNumero
    Friend WithEvents c_karc_e_txt As System.Windows.Forms.Label
    Friend WithEvents c_karc_e As MideVan.CtrNumero
    Friend WithEvents c_your_kq_txt As System.Windows.Forms.Label
    Friend WithEvents c_your_kq As MideVan.CtrNumero
    Friend WithEvents c_your_qc_txt As System.Windows.Forms.Label
    Friend WithEvents c_your_qc As MideVan.CtrNumero
    Friend WithEvents c_youc_tc_txt As System.Windows.Forms.Label
    Friend WithEvents c_youc_tc As MideVan.CtrNumero
    Friend WithEvents c_youc_b_txt As System.Windows.Forms.Label
    Friend WithEvents c_youc_b As MideVan.CtrNumero
    Friend WithEvents c_youc_carm As System.Windows.Forms.CheckBox
    Friend WithEvents c_youc_fc_txt As System.Windows.Forms.Label
    Friend WithEvents c_youc_fc As MideVan.CtrNumero
    Friend WithEvents c_youc_kd_txt As System.Windows.Forms.Label
    Friend WithEvents c_youc_kd As MideVan.CtrNumero
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_kart_mca As System.Windows.Forms.CheckBox
    Friend WithEvents c_karc_mca As System.Windows.Forms.CheckBox
    Friend WithEvents c_bert_mca As System.Windows.Forms.CheckBox
    Friend WithEvents c_yout_mca As System.Windows.Forms.CheckBox
    Friend WithEvents c_your_mca As System.Windows.Forms.CheckBox
    Friend WithEvents c_youc_mca As System.Windows.Forms.CheckBox

End Class
