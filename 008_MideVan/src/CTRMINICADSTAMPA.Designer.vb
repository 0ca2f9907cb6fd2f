<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrMiniCadStampa
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_sta_diag = New System.Windows.Forms.PrintDialog()
        Me.c_pag_diag = New System.Windows.Forms.PageSetupDialog()
        Me.c_stm = New System.Windows.Forms.CheckBox()
        Me.c_stampa = New System.Windows.Forms.Button()
        Me.c_groupbox4 = New System.Windows.Forms.GroupBox()
        Me.c_av_sot = New System.Windows.Forms.RadioButton()
        Me.c_av_cen = New System.Windows.Forms.RadioButton()
        Me.c_av_sop = New System.Windows.Forms.RadioButton()
        Me.c_groupbox3 = New System.Windows.Forms.GroupBox()
        Me.c_ao_des = New System.Windows.Forms.RadioButton()
        Me.c_ao_cen = New System.Windows.Forms.RadioButton()
        Me.c_ao_sin = New System.Windows.Forms.RadioButton()
        Me.c_zoom_rea = New System.Windows.Forms.RadioButton()
        Me.c_zoom_ott = New System.Windows.Forms.RadioButton()
        Me.c_imp_pag = New System.Windows.Forms.Button()
        Me.c_imp_sta = New System.Windows.Forms.Button()
        Me.c_label3 = New System.Windows.Forms.CheckBox()
        Me.c_num_copie = New System.Windows.Forms.NumericUpDown()
        Me.c_label4 = New System.Windows.Forms.Label()
        Me.c_label2 = New System.Windows.Forms.CheckBox()
        Me.c_label1 = New System.Windows.Forms.Label()
        Me.c_list_for = New System.Windows.Forms.ComboBox()
        Me.c_list_ori = New System.Windows.Forms.ComboBox()
        Me.c_list_stmp = New System.Windows.Forms.ComboBox()
        Me.c_pprev = New System.Windows.Forms.PrintPreviewControl()
        Me.c_splcont = New System.Windows.Forms.SplitContainer()
        Me.c_tab = New System.Windows.Forms.TabControl()
        Me.c_tab_stam = New System.Windows.Forms.TabPage()
        Me.c_groupbox1 = New System.Windows.Forms.GroupBox()
        Me.c_groupbox2 = New System.Windows.Forms.GroupBox()
        Me.c_tab_opz = New System.Windows.Forms.TabPage()
        Me.c_groupbox6 = New System.Windows.Forms.GroupBox()
        Me.c_orp_ori = New System.Windows.Forms.RadioButton()
        Me.c_orp_ver = New System.Windows.Forms.RadioButton()
        Me.c_stg = New System.Windows.Forms.CheckBox()
        Me.c_groupbox5 = New System.Windows.Forms.GroupBox()
        Me.c_zoom_val = New System.Windows.Forms.ComboBox()
        Me.c_zoom_per = New System.Windows.Forms.RadioButton()
        Me.c_groupbox4.SuspendLayout()
        Me.c_groupbox3.SuspendLayout()
        CType(Me.c_num_copie, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splcont.Panel1.SuspendLayout()
        Me.c_splcont.Panel2.SuspendLayout()
        Me.c_splcont.SuspendLayout()
        Me.c_tab.SuspendLayout()
        Me.c_tab_stam.SuspendLayout()
        Me.c_groupbox1.SuspendLayout()
        Me.c_groupbox2.SuspendLayout()
        Me.c_tab_opz.SuspendLayout()
        Me.c_groupbox6.SuspendLayout()
        Me.c_groupbox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_sta_diag
        '
        Me.c_sta_diag.UseEXDialog = True
        '
        'c_stm
        '
        Me.c_stm.AutoSize = True
        Me.c_stm.Location = New System.Drawing.Point(12, 227)
        Me.c_stm.Name = "c_stm"
        Me.c_stm.Size = New System.Drawing.Size(163, 17)
        Me.c_stm.TabIndex = 8
        Me.c_stm.Text = "Stampa i margini della pagina"
        Me.c_stm.UseVisualStyleBackColor = True
        '
        'c_stampa
        '
        Me.c_stampa.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_stampa.Location = New System.Drawing.Point(0, 328)
        Me.c_stampa.Name = "c_stampa"
        Me.c_stampa.Size = New System.Drawing.Size(230, 24)
        Me.c_stampa.TabIndex = 7
        Me.c_stampa.Text = "Stampa"
        Me.c_stampa.UseVisualStyleBackColor = True
        '
        'c_groupbox4
        '
        Me.c_groupbox4.Controls.Add(Me.c_av_sot)
        Me.c_groupbox4.Controls.Add(Me.c_av_cen)
        Me.c_groupbox4.Controls.Add(Me.c_av_sop)
        Me.c_groupbox4.Location = New System.Drawing.Point(112, 89)
        Me.c_groupbox4.Name = "c_groupbox4"
        Me.c_groupbox4.Size = New System.Drawing.Size(104, 72)
        Me.c_groupbox4.TabIndex = 4
        Me.c_groupbox4.TabStop = False
        Me.c_groupbox4.Text = "All. verticale"
        '
        'c_av_sot
        '
        Me.c_av_sot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_av_sot.Location = New System.Drawing.Point(8, 50)
        Me.c_av_sot.Name = "c_av_sot"
        Me.c_av_sot.Size = New System.Drawing.Size(88, 16)
        Me.c_av_sot.TabIndex = 5
        Me.c_av_sot.Text = "In basso"
        Me.c_av_sot.UseVisualStyleBackColor = True
        '
        'c_av_cen
        '
        Me.c_av_cen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_av_cen.Checked = True
        Me.c_av_cen.Location = New System.Drawing.Point(8, 33)
        Me.c_av_cen.Name = "c_av_cen"
        Me.c_av_cen.Size = New System.Drawing.Size(88, 16)
        Me.c_av_cen.TabIndex = 4
        Me.c_av_cen.TabStop = True
        Me.c_av_cen.Text = "Centrato"
        Me.c_av_cen.UseVisualStyleBackColor = True
        '
        'c_av_sop
        '
        Me.c_av_sop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_av_sop.Location = New System.Drawing.Point(8, 16)
        Me.c_av_sop.Name = "c_av_sop"
        Me.c_av_sop.Size = New System.Drawing.Size(88, 16)
        Me.c_av_sop.TabIndex = 3
        Me.c_av_sop.Text = "In alto"
        Me.c_av_sop.UseVisualStyleBackColor = True
        '
        'c_groupbox3
        '
        Me.c_groupbox3.Controls.Add(Me.c_ao_des)
        Me.c_groupbox3.Controls.Add(Me.c_ao_cen)
        Me.c_groupbox3.Controls.Add(Me.c_ao_sin)
        Me.c_groupbox3.Location = New System.Drawing.Point(6, 89)
        Me.c_groupbox3.Name = "c_groupbox3"
        Me.c_groupbox3.Size = New System.Drawing.Size(100, 72)
        Me.c_groupbox3.TabIndex = 3
        Me.c_groupbox3.TabStop = False
        Me.c_groupbox3.Text = "All. orizzontale"
        '
        'c_ao_des
        '
        Me.c_ao_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ao_des.Location = New System.Drawing.Point(8, 50)
        Me.c_ao_des.Name = "c_ao_des"
        Me.c_ao_des.Size = New System.Drawing.Size(84, 16)
        Me.c_ao_des.TabIndex = 2
        Me.c_ao_des.Text = "A destra"
        Me.c_ao_des.UseVisualStyleBackColor = True
        '
        'c_ao_cen
        '
        Me.c_ao_cen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ao_cen.Checked = True
        Me.c_ao_cen.Location = New System.Drawing.Point(8, 33)
        Me.c_ao_cen.Name = "c_ao_cen"
        Me.c_ao_cen.Size = New System.Drawing.Size(84, 16)
        Me.c_ao_cen.TabIndex = 1
        Me.c_ao_cen.TabStop = True
        Me.c_ao_cen.Text = "Centrato"
        Me.c_ao_cen.UseVisualStyleBackColor = True
        '
        'c_ao_sin
        '
        Me.c_ao_sin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ao_sin.Location = New System.Drawing.Point(8, 16)
        Me.c_ao_sin.Name = "c_ao_sin"
        Me.c_ao_sin.Size = New System.Drawing.Size(84, 16)
        Me.c_ao_sin.TabIndex = 0
        Me.c_ao_sin.Text = "A sinistra"
        Me.c_ao_sin.UseVisualStyleBackColor = True
        '
        'c_zoom_rea
        '
        Me.c_zoom_rea.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_zoom_rea.Checked = True
        Me.c_zoom_rea.Location = New System.Drawing.Point(6, 16)
        Me.c_zoom_rea.Name = "c_zoom_rea"
        Me.c_zoom_rea.Size = New System.Drawing.Size(194, 16)
        Me.c_zoom_rea.TabIndex = 3
        Me.c_zoom_rea.TabStop = True
        Me.c_zoom_rea.Text = "Dimensioni reali (in scala)"
        Me.c_zoom_rea.UseVisualStyleBackColor = True
        '
        'c_zoom_ott
        '
        Me.c_zoom_ott.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_zoom_ott.Location = New System.Drawing.Point(6, 35)
        Me.c_zoom_ott.Name = "c_zoom_ott"
        Me.c_zoom_ott.Size = New System.Drawing.Size(194, 16)
        Me.c_zoom_ott.TabIndex = 2
        Me.c_zoom_ott.Text = "Adatta al foglio"
        Me.c_zoom_ott.UseVisualStyleBackColor = True
        '
        'c_imp_pag
        '
        Me.c_imp_pag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_imp_pag.Location = New System.Drawing.Point(6, 51)
        Me.c_imp_pag.Name = "c_imp_pag"
        Me.c_imp_pag.Size = New System.Drawing.Size(191, 24)
        Me.c_imp_pag.TabIndex = 1
        Me.c_imp_pag.Text = "Impostazioni avanzate pagina"
        Me.c_imp_pag.UseVisualStyleBackColor = True
        '
        'c_imp_sta
        '
        Me.c_imp_sta.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_imp_sta.Location = New System.Drawing.Point(6, 19)
        Me.c_imp_sta.Name = "c_imp_sta"
        Me.c_imp_sta.Size = New System.Drawing.Size(191, 24)
        Me.c_imp_sta.TabIndex = 0
        Me.c_imp_sta.Text = "Impostazioni avanzate stampante"
        Me.c_imp_sta.UseVisualStyleBackColor = True
        '
        'c_label3
        '
        Me.c_label3.AutoSize = True
        Me.c_label3.Location = New System.Drawing.Point(4, 116)
        Me.c_label3.Name = "c_label3"
        Me.c_label3.Size = New System.Drawing.Size(94, 17)
        Me.c_label3.TabIndex = 7
        Me.c_label3.Text = "Formato carta:"
        Me.c_label3.UseVisualStyleBackColor = True
        '
        'c_num_copie
        '
        Me.c_num_copie.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_num_copie.Location = New System.Drawing.Point(120, 268)
        Me.c_num_copie.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_num_copie.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_num_copie.Name = "c_num_copie"
        Me.c_num_copie.Size = New System.Drawing.Size(86, 20)
        Me.c_num_copie.TabIndex = 6
        Me.c_num_copie.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'c_label4
        '
        Me.c_label4.Location = New System.Drawing.Point(9, 270)
        Me.c_label4.Name = "c_label4"
        Me.c_label4.Size = New System.Drawing.Size(105, 16)
        Me.c_label4.TabIndex = 5
        Me.c_label4.Text = "Numero di copie:"
        '
        'c_label2
        '
        Me.c_label2.AutoSize = True
        Me.c_label2.Location = New System.Drawing.Point(4, 66)
        Me.c_label2.Name = "c_label2"
        Me.c_label2.Size = New System.Drawing.Size(62, 17)
        Me.c_label2.TabIndex = 6
        Me.c_label2.Text = "Origine:"
        Me.c_label2.UseVisualStyleBackColor = True
        '
        'c_label1
        '
        Me.c_label1.AutoSize = True
        Me.c_label1.Location = New System.Drawing.Point(6, 21)
        Me.c_label1.Name = "c_label1"
        Me.c_label1.Size = New System.Drawing.Size(61, 13)
        Me.c_label1.TabIndex = 3
        Me.c_label1.Text = "Stampante:"
        '
        'c_list_for
        '
        Me.c_list_for.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_list_for.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_list_for.FormattingEnabled = True
        Me.c_list_for.Location = New System.Drawing.Point(4, 139)
        Me.c_list_for.Name = "c_list_for"
        Me.c_list_for.Size = New System.Drawing.Size(193, 21)
        Me.c_list_for.TabIndex = 2
        '
        'c_list_ori
        '
        Me.c_list_ori.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_list_ori.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_list_ori.FormattingEnabled = True
        Me.c_list_ori.Location = New System.Drawing.Point(4, 89)
        Me.c_list_ori.Name = "c_list_ori"
        Me.c_list_ori.Size = New System.Drawing.Size(193, 21)
        Me.c_list_ori.TabIndex = 1
        '
        'c_list_stmp
        '
        Me.c_list_stmp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_list_stmp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_list_stmp.FormattingEnabled = True
        Me.c_list_stmp.Location = New System.Drawing.Point(4, 39)
        Me.c_list_stmp.Name = "c_list_stmp"
        Me.c_list_stmp.Size = New System.Drawing.Size(193, 21)
        Me.c_list_stmp.TabIndex = 0
        '
        'c_pprev
        '
        Me.c_pprev.AutoZoom = False
        Me.c_pprev.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pprev.Location = New System.Drawing.Point(0, 0)
        Me.c_pprev.Name = "c_pprev"
        Me.c_pprev.Size = New System.Drawing.Size(331, 352)
        Me.c_pprev.TabIndex = 2
        '
        'c_splcont
        '
        Me.c_splcont.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splcont.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_splcont.Location = New System.Drawing.Point(0, 0)
        Me.c_splcont.Name = "c_splcont"
        '
        'c_splcont.Panel1
        '
        Me.c_splcont.Panel1.Controls.Add(Me.c_pprev)
        '
        'c_splcont.Panel2
        '
        Me.c_splcont.Panel2.Controls.Add(Me.c_tab)
        Me.c_splcont.Panel2.Controls.Add(Me.c_stampa)
        Me.c_splcont.Size = New System.Drawing.Size(565, 352)
        Me.c_splcont.SplitterDistance = 331
        Me.c_splcont.TabIndex = 3
        '
        'c_tab
        '
        Me.c_tab.Controls.Add(Me.c_tab_stam)
        Me.c_tab.Controls.Add(Me.c_tab_opz)
        Me.c_tab.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab.Location = New System.Drawing.Point(0, 0)
        Me.c_tab.Name = "c_tab"
        Me.c_tab.SelectedIndex = 0
        Me.c_tab.Size = New System.Drawing.Size(230, 328)
        Me.c_tab.TabIndex = 0
        '
        'c_tab_stam
        '
        Me.c_tab_stam.Controls.Add(Me.c_groupbox1)
        Me.c_tab_stam.Controls.Add(Me.c_groupbox2)
        Me.c_tab_stam.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_stam.Name = "c_tab_stam"
        Me.c_tab_stam.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_stam.Size = New System.Drawing.Size(222, 302)
        Me.c_tab_stam.TabIndex = 0
        Me.c_tab_stam.Text = "Stampante"
        Me.c_tab_stam.UseVisualStyleBackColor = True
        '
        'c_groupbox1
        '
        Me.c_groupbox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_groupbox1.Controls.Add(Me.c_label3)
        Me.c_groupbox1.Controls.Add(Me.c_label1)
        Me.c_groupbox1.Controls.Add(Me.c_list_stmp)
        Me.c_groupbox1.Controls.Add(Me.c_list_ori)
        Me.c_groupbox1.Controls.Add(Me.c_label2)
        Me.c_groupbox1.Controls.Add(Me.c_list_for)
        Me.c_groupbox1.Location = New System.Drawing.Point(6, 6)
        Me.c_groupbox1.Name = "c_groupbox1"
        Me.c_groupbox1.Size = New System.Drawing.Size(210, 170)
        Me.c_groupbox1.TabIndex = 2
        Me.c_groupbox1.TabStop = False
        Me.c_groupbox1.Text = "Impostazioni rapide"
        '
        'c_groupbox2
        '
        Me.c_groupbox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_groupbox2.Controls.Add(Me.c_imp_pag)
        Me.c_groupbox2.Controls.Add(Me.c_imp_sta)
        Me.c_groupbox2.Location = New System.Drawing.Point(6, 182)
        Me.c_groupbox2.Name = "c_groupbox2"
        Me.c_groupbox2.Size = New System.Drawing.Size(210, 84)
        Me.c_groupbox2.TabIndex = 0
        Me.c_groupbox2.TabStop = False
        Me.c_groupbox2.Text = "Impostazioni avanzate"
        '
        'c_tab_opz
        '
        Me.c_tab_opz.Controls.Add(Me.c_groupbox6)
        Me.c_tab_opz.Controls.Add(Me.c_num_copie)
        Me.c_tab_opz.Controls.Add(Me.c_stg)
        Me.c_tab_opz.Controls.Add(Me.c_label4)
        Me.c_tab_opz.Controls.Add(Me.c_groupbox5)
        Me.c_tab_opz.Controls.Add(Me.c_stm)
        Me.c_tab_opz.Controls.Add(Me.c_groupbox3)
        Me.c_tab_opz.Controls.Add(Me.c_groupbox4)
        Me.c_tab_opz.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_opz.Name = "c_tab_opz"
        Me.c_tab_opz.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_opz.Size = New System.Drawing.Size(222, 302)
        Me.c_tab_opz.TabIndex = 1
        Me.c_tab_opz.Text = "Opzioni"
        Me.c_tab_opz.UseVisualStyleBackColor = True
        '
        'c_groupbox6
        '
        Me.c_groupbox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_groupbox6.Controls.Add(Me.c_orp_ori)
        Me.c_groupbox6.Controls.Add(Me.c_orp_ver)
        Me.c_groupbox6.Location = New System.Drawing.Point(6, 165)
        Me.c_groupbox6.Name = "c_groupbox6"
        Me.c_groupbox6.Size = New System.Drawing.Size(210, 56)
        Me.c_groupbox6.TabIndex = 10
        Me.c_groupbox6.TabStop = False
        Me.c_groupbox6.Text = "Orientamento pagina"
        '
        'c_orp_ori
        '
        Me.c_orp_ori.AutoSize = True
        Me.c_orp_ori.Location = New System.Drawing.Point(8, 34)
        Me.c_orp_ori.Name = "c_orp_ori"
        Me.c_orp_ori.Size = New System.Drawing.Size(111, 17)
        Me.c_orp_ori.TabIndex = 1
        Me.c_orp_ori.TabStop = True
        Me.c_orp_ori.Text = "Pagina orizzontale"
        Me.c_orp_ori.UseVisualStyleBackColor = True
        '
        'c_orp_ver
        '
        Me.c_orp_ver.AutoSize = True
        Me.c_orp_ver.Location = New System.Drawing.Point(8, 17)
        Me.c_orp_ver.Name = "c_orp_ver"
        Me.c_orp_ver.Size = New System.Drawing.Size(101, 17)
        Me.c_orp_ver.TabIndex = 0
        Me.c_orp_ver.TabStop = True
        Me.c_orp_ver.Text = "Pagina verticale"
        Me.c_orp_ver.UseVisualStyleBackColor = True
        '
        'c_stg
        '
        Me.c_stg.AutoSize = True
        Me.c_stg.Location = New System.Drawing.Point(12, 250)
        Me.c_stg.Name = "c_stg"
        Me.c_stg.Size = New System.Drawing.Size(132, 17)
        Me.c_stg.TabIndex = 9
        Me.c_stg.Text = "Stampa in toni di grigio"
        Me.c_stg.UseVisualStyleBackColor = True
        '
        'c_groupbox5
        '
        Me.c_groupbox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_groupbox5.Controls.Add(Me.c_zoom_val)
        Me.c_groupbox5.Controls.Add(Me.c_zoom_per)
        Me.c_groupbox5.Controls.Add(Me.c_zoom_rea)
        Me.c_groupbox5.Controls.Add(Me.c_zoom_ott)
        Me.c_groupbox5.Location = New System.Drawing.Point(6, 6)
        Me.c_groupbox5.Name = "c_groupbox5"
        Me.c_groupbox5.Size = New System.Drawing.Size(210, 77)
        Me.c_groupbox5.TabIndex = 4
        Me.c_groupbox5.TabStop = False
        Me.c_groupbox5.Text = "Zoom"
        '
        'c_zoom_val
        '
        Me.c_zoom_val.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_zoom_val.FormattingEnabled = True
        Me.c_zoom_val.Items.AddRange(New Object() {"500.0%", "200.0%", "150.0%", "100.0%", "75.0%", "50.0%", "25.0%", "10.0%"})
        Me.c_zoom_val.Location = New System.Drawing.Point(114, 52)
        Me.c_zoom_val.Name = "c_zoom_val"
        Me.c_zoom_val.Size = New System.Drawing.Size(88, 21)
        Me.c_zoom_val.TabIndex = 5
        Me.c_zoom_val.Text = "100.0%"
        '
        'c_zoom_per
        '
        Me.c_zoom_per.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_zoom_per.Location = New System.Drawing.Point(6, 53)
        Me.c_zoom_per.Name = "c_zoom_per"
        Me.c_zoom_per.Size = New System.Drawing.Size(102, 16)
        Me.c_zoom_per.TabIndex = 4
        Me.c_zoom_per.Text = "Percentuale"
        Me.c_zoom_per.UseVisualStyleBackColor = True
        '
        'CtrMiniCadStampa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_splcont)
        Me.Name = "CtrMiniCadStampa"
        Me.Size = New System.Drawing.Size(565, 352)
        Me.c_groupbox4.ResumeLayout(False)
        Me.c_groupbox3.ResumeLayout(False)
        CType(Me.c_num_copie, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splcont.Panel1.ResumeLayout(False)
        Me.c_splcont.Panel2.ResumeLayout(False)
        Me.c_splcont.ResumeLayout(False)
        Me.c_tab.ResumeLayout(False)
        Me.c_tab_stam.ResumeLayout(False)
        Me.c_groupbox1.ResumeLayout(False)
        Me.c_groupbox1.PerformLayout()
        Me.c_groupbox2.ResumeLayout(False)
        Me.c_tab_opz.ResumeLayout(False)
        Me.c_tab_opz.PerformLayout()
        Me.c_groupbox6.ResumeLayout(False)
        Me.c_groupbox6.PerformLayout()
        Me.c_groupbox5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_sta_diag As System.Windows.Forms.PrintDialog
    Friend WithEvents c_pag_diag As System.Windows.Forms.PageSetupDialog
    Friend WithEvents c_pprev As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents c_groupbox4 As System.Windows.Forms.GroupBox
    Friend WithEvents c_groupbox3 As System.Windows.Forms.GroupBox
    Friend WithEvents c_num_copie As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_label4 As System.Windows.Forms.Label
    Friend WithEvents c_stampa As System.Windows.Forms.Button
    Friend WithEvents c_ao_des As System.Windows.Forms.RadioButton
    Friend WithEvents c_ao_cen As System.Windows.Forms.RadioButton
    Friend WithEvents c_ao_sin As System.Windows.Forms.RadioButton
    Friend WithEvents c_av_sot As System.Windows.Forms.RadioButton
    Friend WithEvents c_av_cen As System.Windows.Forms.RadioButton
    Friend WithEvents c_av_sop As System.Windows.Forms.RadioButton
    Friend WithEvents c_zoom_rea As System.Windows.Forms.RadioButton
    Friend WithEvents c_zoom_ott As System.Windows.Forms.RadioButton
    Friend WithEvents c_imp_pag As System.Windows.Forms.Button
    Friend WithEvents c_imp_sta As System.Windows.Forms.Button
    Friend WithEvents c_list_for As System.Windows.Forms.ComboBox
    Friend WithEvents c_list_ori As System.Windows.Forms.ComboBox
    Friend WithEvents c_list_stmp As System.Windows.Forms.ComboBox
    Friend WithEvents c_label1 As System.Windows.Forms.Label
    Friend WithEvents c_label2 As System.Windows.Forms.CheckBox
    Friend WithEvents c_label3 As System.Windows.Forms.CheckBox
    Friend WithEvents c_stm As System.Windows.Forms.CheckBox
    Friend WithEvents c_splcont As System.Windows.Forms.SplitContainer
    Friend WithEvents c_tab As System.Windows.Forms.TabControl
    Friend WithEvents c_tab_stam As System.Windows.Forms.TabPage
    Friend WithEvents c_tab_opz As System.Windows.Forms.TabPage
    Friend WithEvents c_groupbox5 As System.Windows.Forms.GroupBox
    Friend WithEvents c_groupbox1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_groupbox2 As System.Windows.Forms.GroupBox
    Friend WithEvents c_stg As System.Windows.Forms.CheckBox
    Friend WithEvents c_groupbox6 As System.Windows.Forms.GroupBox
    Friend WithEvents c_orp_ori As System.Windows.Forms.RadioButton
    Friend WithEvents c_orp_ver As System.Windows.Forms.RadioButton
    Friend WithEvents c_zoom_per As System.Windows.Forms.RadioButton
    Friend WithEvents c_zoom_val As System.Windows.Forms.ComboBox

End Class
