<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrPaloRa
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
    'Può essere modificata nel Progettazione componenti.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrPaloRa))
        Me.c_webiml = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_asseg_tit = New System.Windows.Forms.CheckBox
        Me.c_meyad_tit = New System.Windows.Forms.CheckBox
        Me.c_ghaly_tit = New System.Windows.Forms.CheckBox
        Me.c_att_n = New System.Windows.Forms.Button
        Me.c_wiz_ese = New System.Windows.Forms.Button
        Me.c_ese_con = New System.Windows.Forms.Button
        Me.c_wiz_liv = New System.Windows.Forms.ComboBox
        Me.c_reldes_sel = New System.Windows.Forms.RadioButton
        Me.c_reldes_gen = New System.Windows.Forms.RadioButton
        Me.c_relpor_sel = New System.Windows.Forms.RadioButton
        Me.c_relpor_gen = New System.Windows.Forms.RadioButton
        Me.c_relido_sel = New System.Windows.Forms.RadioButton
        Me.c_relido_gen = New System.Windows.Forms.RadioButton
        Me.c_imlsem = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tim = New System.Windows.Forms.Timer(Me.components)
        Me.c_splc = New System.Windows.Forms.SplitContainer
        Me.c_tab = New System.Windows.Forms.TabControl
        Me.c_tab_asseg = New System.Windows.Forms.TabPage
        Me.c_asseg_sem = New System.Windows.Forms.Label
        Me.c_asseg_des = New System.Windows.Forms.TextBox
        Me.c_asseg_gb0 = New System.Windows.Forms.GroupBox
        Me.c_asseg_lb1 = New System.Windows.Forms.Label
        Me.c_asseg_sdt = New System.Windows.Forms.NumericUpDown
        Me.c_asseg_lb0 = New System.Windows.Forms.Label
        Me.c_asseg_rat = New MideVan.CtrNumero
        Me.c_tab_meyad = New System.Windows.Forms.TabPage
        Me.c_meyad_mnu = New System.Windows.Forms.GroupBox
        Me.c_meyad_mnu_lb0 = New System.Windows.Forms.Label
        Me.c_meyad_nu0 = New MideVan.CtrNumero
        Me.c_meyad_sem = New System.Windows.Forms.Label
        Me.c_meyad_des = New System.Windows.Forms.TextBox
        Me.c_meyad_img = New System.Windows.Forms.PictureBox
        Me.c_tab_ghaly = New System.Windows.Forms.TabPage
        Me.c_ghaly_mgd = New System.Windows.Forms.GroupBox
        Me.c_ghaly_gd0 = New MideVan.CtrNumero
        Me.c_ghaly_mgd_0 = New System.Windows.Forms.RadioButton
        Me.c_ghaly_mgd_1 = New System.Windows.Forms.RadioButton
        Me.c_ghaly_mfi = New System.Windows.Forms.GroupBox
        Me.c_ghaly_fi0 = New MideVan.CtrNumero
        Me.c_ghaly_mfi_0 = New System.Windows.Forms.RadioButton
        Me.c_ghaly_mfi_1 = New System.Windows.Forms.RadioButton
        Me.c_ghaly_mdr = New System.Windows.Forms.GroupBox
        Me.c_ghaly_dr0 = New System.Windows.Forms.ComboBox
        Me.c_ghaly_mdr_0 = New System.Windows.Forms.RadioButton
        Me.c_ghaly_mdr_1 = New System.Windows.Forms.RadioButton
        Me.c_ghaly_sem = New System.Windows.Forms.Label
        Me.c_ghaly_des = New System.Windows.Forms.TextBox
        Me.c_ghaly_img = New System.Windows.Forms.PictureBox
        Me.c_pan0 = New System.Windows.Forms.Panel
        Me.c_web = New System.Windows.Forms.WebBrowser
        Me.c_pan1 = New System.Windows.Forms.Panel
        Me.c_webtab = New System.Windows.Forms.TabControl
        Me.c_webtab_des = New System.Windows.Forms.TabPage
        Me.c_reldes_int = New System.Windows.Forms.CheckBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.c_webtab_por = New System.Windows.Forms.TabPage
        Me.Label20 = New System.Windows.Forms.Label
        Me.c_relpor_ria = New System.Windows.Forms.CheckBox
        Me.c_relpor_int = New System.Windows.Forms.CheckBox
        Me.c_webtab_ido = New System.Windows.Forms.TabPage
        Me.Label21 = New System.Windows.Forms.Label
        Me.c_cutr = New System.Windows.Forms.Button
        Me.c_splc.Panel1.SuspendLayout()
        Me.c_splc.Panel2.SuspendLayout()
        Me.c_splc.SuspendLayout()
        Me.c_tab.SuspendLayout()
        Me.c_tab_asseg.SuspendLayout()
        Me.c_asseg_gb0.SuspendLayout()
        CType(Me.c_asseg_sdt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_meyad.SuspendLayout()
        Me.c_meyad_mnu.SuspendLayout()
        CType(Me.c_meyad_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab_ghaly.SuspendLayout()
        Me.c_ghaly_mgd.SuspendLayout()
        Me.c_ghaly_mfi.SuspendLayout()
        Me.c_ghaly_mdr.SuspendLayout()
        CType(Me.c_ghaly_img, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'c_meyad_tit
        '
        Me.c_meyad_tit.AutoSize = True
        Me.c_meyad_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_meyad_tit.Name = "c_meyad_tit"
        Me.c_meyad_tit.Size = New System.Drawing.Size(197, 17)
        Me.c_meyad_tit.TabIndex = 7
        Me.c_meyad_tit.Text = "Metodo di Meyerhof e Adams (1968)"
        Me.c_tip.SetToolTip(Me.c_meyad_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_meyad_tit.UseVisualStyleBackColor = True
        '
        'c_ghaly_tit
        '
        Me.c_ghaly_tit.AutoSize = True
        Me.c_ghaly_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_ghaly_tit.Name = "c_ghaly_tit"
        Me.c_ghaly_tit.Size = New System.Drawing.Size(311, 17)
        Me.c_ghaly_tit.TabIndex = 8
        Me.c_ghaly_tit.Text = "Metodo di Ghaly e Hanna (1994) e Ghaly e Clemence (1998)"
        Me.c_tip.SetToolTip(Me.c_ghaly_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_ghaly_tit.UseVisualStyleBackColor = True
        '
        'c_att_n
        '
        Me.c_att_n.Image = CType(resources.GetObject("c_att_n.Image"), System.Drawing.Image)
        Me.c_att_n.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_att_n.Location = New System.Drawing.Point(3, 6)
        Me.c_att_n.Name = "c_att_n"
        Me.c_att_n.Size = New System.Drawing.Size(130, 23)
        Me.c_att_n.TabIndex = 4
        Me.c_att_n.Text = "Disattiva tutti i metodi"
        Me.c_att_n.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_att_n, "Disattiva tutti i metodi di calcolo")
        Me.c_att_n.UseVisualStyleBackColor = True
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
        Me.c_wiz_liv.Size = New System.Drawing.Size(162, 21)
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
        Me.c_tip.SetToolTip(Me.c_reldes_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo d" & _
                "i calcolo attualmente selezionato")
        Me.c_reldes_sel.UseVisualStyleBackColor = True
        '
        'c_reldes_gen
        '
        Me.c_reldes_gen.AutoSize = True
        Me.c_reldes_gen.Location = New System.Drawing.Point(180, 22)
        Me.c_reldes_gen.Name = "c_reldes_gen"
        Me.c_reldes_gen.Size = New System.Drawing.Size(88, 17)
        Me.c_reldes_gen.TabIndex = 6
        Me.c_reldes_gen.Text = "Tutti i metodi."
        Me.c_tip.SetToolTip(Me.c_reldes_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo at" & _
                "tivi")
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
        Me.c_relpor_gen.Size = New System.Drawing.Size(88, 17)
        Me.c_relpor_gen.TabIndex = 0
        Me.c_relpor_gen.Text = "Tutti i metodi."
        Me.c_tip.SetToolTip(Me.c_relpor_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo at" & _
                "tivi")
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
        Me.c_tip.SetToolTip(Me.c_relido_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attu" & _
                "almente selezionato")
        Me.c_relido_sel.UseVisualStyleBackColor = True
        '
        'c_relido_gen
        '
        Me.c_relido_gen.AutoSize = True
        Me.c_relido_gen.Location = New System.Drawing.Point(180, 22)
        Me.c_relido_gen.Name = "c_relido_gen"
        Me.c_relido_gen.Size = New System.Drawing.Size(88, 17)
        Me.c_relido_gen.TabIndex = 2
        Me.c_relido_gen.Text = "Tutti i metodi."
        Me.c_tip.SetToolTip(Me.c_relido_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo at" & _
                "tivi")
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
        Me.c_splc.TabIndex = 5
        '
        'c_tab
        '
        Me.c_tab.Controls.Add(Me.c_tab_asseg)
        Me.c_tab.Controls.Add(Me.c_tab_meyad)
        Me.c_tab.Controls.Add(Me.c_tab_ghaly)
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
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_lb1)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_sdt)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_lb0)
        Me.c_asseg_gb0.Controls.Add(Me.c_asseg_rat)
        Me.c_asseg_gb0.Location = New System.Drawing.Point(6, 95)
        Me.c_asseg_gb0.Name = "c_asseg_gb0"
        Me.c_asseg_gb0.Size = New System.Drawing.Size(390, 77)
        Me.c_asseg_gb0.TabIndex = 30
        Me.c_asseg_gb0.TabStop = False
        Me.c_asseg_gb0.Text = "Resistenza dell'ancoraggio"
        '
        'c_asseg_lb1
        '
        Me.c_asseg_lb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_lb1.AutoSize = True
        Me.c_asseg_lb1.Location = New System.Drawing.Point(6, 47)
        Me.c_asseg_lb1.Name = "c_asseg_lb1"
        Me.c_asseg_lb1.Size = New System.Drawing.Size(170, 13)
        Me.c_asseg_lb1.TabIndex = 30
        Me.c_asseg_lb1.Text = "Rapporto s/D, per palo in trazione."
        '
        'c_asseg_sdt
        '
        Me.c_asseg_sdt.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_sdt.DecimalPlaces = 3
        Me.c_asseg_sdt.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_asseg_sdt.Location = New System.Drawing.Point(324, 45)
        Me.c_asseg_sdt.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_asseg_sdt.Name = "c_asseg_sdt"
        Me.c_asseg_sdt.Size = New System.Drawing.Size(60, 20)
        Me.c_asseg_sdt.TabIndex = 31
        Me.c_asseg_sdt.Value = New Decimal(New Integer() {3, 0, 0, 65536})
        '
        'c_asseg_lb0
        '
        Me.c_asseg_lb0.AutoSize = True
        Me.c_asseg_lb0.Location = New System.Drawing.Point(6, 21)
        Me.c_asseg_lb0.Name = "c_asseg_lb0"
        Me.c_asseg_lb0.Size = New System.Drawing.Size(133, 13)
        Me.c_asseg_lb0.TabIndex = 29
        Me.c_asseg_lb0.Text = "Resistenza dell'ancoraggio"
        '
        'c_asseg_rat
        '
        Me.c_asseg_rat.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asseg_rat.Location = New System.Drawing.Point(284, 19)
        Me.c_asseg_rat.Name = "c_asseg_rat"
        Me.c_asseg_rat.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Forza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_asseg_rat.Size = New System.Drawing.Size(100, 20)
        Me.c_asseg_rat.TabIndex = 26
        '
        'c_tab_meyad
        '
        Me.c_tab_meyad.Controls.Add(Me.c_meyad_mnu)
        Me.c_tab_meyad.Controls.Add(Me.c_meyad_sem)
        Me.c_tab_meyad.Controls.Add(Me.c_meyad_des)
        Me.c_tab_meyad.Controls.Add(Me.c_meyad_img)
        Me.c_tab_meyad.Controls.Add(Me.c_meyad_tit)
        Me.c_tab_meyad.ImageIndex = 1
        Me.c_tab_meyad.Location = New System.Drawing.Point(4, 23)
        Me.c_tab_meyad.Name = "c_tab_meyad"
        Me.c_tab_meyad.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_meyad.Size = New System.Drawing.Size(402, 388)
        Me.c_tab_meyad.TabIndex = 0
        Me.c_tab_meyad.Tag = "2"
        Me.c_tab_meyad.Text = "Meyerhof e Adams"
        Me.c_tab_meyad.UseVisualStyleBackColor = True
        '
        'c_meyad_mnu
        '
        Me.c_meyad_mnu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meyad_mnu.Controls.Add(Me.c_meyad_mnu_lb0)
        Me.c_meyad_mnu.Controls.Add(Me.c_meyad_nu0)
        Me.c_meyad_mnu.Location = New System.Drawing.Point(6, 95)
        Me.c_meyad_mnu.Name = "c_meyad_mnu"
        Me.c_meyad_mnu.Size = New System.Drawing.Size(390, 52)
        Me.c_meyad_mnu.TabIndex = 42
        Me.c_meyad_mnu.TabStop = False
        Me.c_meyad_mnu.Text = "Metodo di calcolo della resistenza dell'ancoraggio"
        '
        'c_meyad_mnu_lb0
        '
        Me.c_meyad_mnu_lb0.AutoSize = True
        Me.c_meyad_mnu_lb0.Location = New System.Drawing.Point(6, 21)
        Me.c_meyad_mnu_lb0.Name = "c_meyad_mnu_lb0"
        Me.c_meyad_mnu_lb0.Size = New System.Drawing.Size(212, 13)
        Me.c_meyad_mnu_lb0.TabIndex = 33
        Me.c_meyad_mnu_lb0.Text = "Variazione del coefficiente di sfilamento Nu."
        '
        'c_meyad_nu0
        '
        Me.c_meyad_nu0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meyad_nu0.Location = New System.Drawing.Point(284, 19)
        Me.c_meyad_nu0.Name = "c_meyad_nu0"
        Me.c_meyad_nu0.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_meyad_nu0.Size = New System.Drawing.Size(100, 20)
        Me.c_meyad_nu0.TabIndex = 32
        '
        'c_meyad_sem
        '
        Me.c_meyad_sem.ImageIndex = 1
        Me.c_meyad_sem.ImageList = Me.c_imlsem
        Me.c_meyad_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_meyad_sem.Name = "c_meyad_sem"
        Me.c_meyad_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_meyad_sem.TabIndex = 36
        '
        'c_meyad_des
        '
        Me.c_meyad_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meyad_des.Location = New System.Drawing.Point(118, 29)
        Me.c_meyad_des.Multiline = True
        Me.c_meyad_des.Name = "c_meyad_des"
        Me.c_meyad_des.ReadOnly = True
        Me.c_meyad_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_meyad_des.Size = New System.Drawing.Size(278, 60)
        Me.c_meyad_des.TabIndex = 33
        '
        'c_meyad_img
        '
        Me.c_meyad_img.Image = CType(resources.GetObject("c_meyad_img.Image"), System.Drawing.Image)
        Me.c_meyad_img.Location = New System.Drawing.Point(6, 29)
        Me.c_meyad_img.Name = "c_meyad_img"
        Me.c_meyad_img.Size = New System.Drawing.Size(106, 60)
        Me.c_meyad_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_meyad_img.TabIndex = 9
        Me.c_meyad_img.TabStop = False
        '
        'c_tab_ghaly
        '
        Me.c_tab_ghaly.Controls.Add(Me.c_ghaly_mgd)
        Me.c_tab_ghaly.Controls.Add(Me.c_ghaly_mfi)
        Me.c_tab_ghaly.Controls.Add(Me.c_ghaly_mdr)
        Me.c_tab_ghaly.Controls.Add(Me.c_ghaly_sem)
        Me.c_tab_ghaly.Controls.Add(Me.c_ghaly_des)
        Me.c_tab_ghaly.Controls.Add(Me.c_ghaly_img)
        Me.c_tab_ghaly.Controls.Add(Me.c_ghaly_tit)
        Me.c_tab_ghaly.ImageIndex = 1
        Me.c_tab_ghaly.Location = New System.Drawing.Point(4, 23)
        Me.c_tab_ghaly.Name = "c_tab_ghaly"
        Me.c_tab_ghaly.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_ghaly.Size = New System.Drawing.Size(402, 388)
        Me.c_tab_ghaly.TabIndex = 1
        Me.c_tab_ghaly.Tag = "3"
        Me.c_tab_ghaly.Text = "Ghaly"
        Me.c_tab_ghaly.UseVisualStyleBackColor = True
        '
        'c_ghaly_mgd
        '
        Me.c_ghaly_mgd.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ghaly_mgd.Controls.Add(Me.c_ghaly_gd0)
        Me.c_ghaly_mgd.Controls.Add(Me.c_ghaly_mgd_0)
        Me.c_ghaly_mgd.Controls.Add(Me.c_ghaly_mgd_1)
        Me.c_ghaly_mgd.Location = New System.Drawing.Point(6, 258)
        Me.c_ghaly_mgd.Name = "c_ghaly_mgd"
        Me.c_ghaly_mgd.Size = New System.Drawing.Size(390, 75)
        Me.c_ghaly_mgd.TabIndex = 45
        Me.c_ghaly_mgd.TabStop = False
        Me.c_ghaly_mgd.Text = "Metodo di calcolo del peso di volume"
        '
        'c_ghaly_gd0
        '
        Me.c_ghaly_gd0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ghaly_gd0.Location = New System.Drawing.Point(284, 18)
        Me.c_ghaly_gd0.Name = "c_ghaly_gd0"
        Me.c_ghaly_gd0.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.PesoDiVolume, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ghaly_gd0.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, 0)
        Me.c_ghaly_gd0.Size = New System.Drawing.Size(100, 20)
        Me.c_ghaly_gd0.TabIndex = 31
        '
        'c_ghaly_mgd_0
        '
        Me.c_ghaly_mgd_0.AutoSize = True
        Me.c_ghaly_mgd_0.Location = New System.Drawing.Point(6, 19)
        Me.c_ghaly_mgd_0.Name = "c_ghaly_mgd_0"
        Me.c_ghaly_mgd_0.Size = New System.Drawing.Size(195, 17)
        Me.c_ghaly_mgd_0.TabIndex = 1
        Me.c_ghaly_mgd_0.TabStop = True
        Me.c_ghaly_mgd_0.Text = "Utilizza il seguente valore di gamma:"
        Me.c_ghaly_mgd_0.UseVisualStyleBackColor = True
        '
        'c_ghaly_mgd_1
        '
        Me.c_ghaly_mgd_1.AutoSize = True
        Me.c_ghaly_mgd_1.Location = New System.Drawing.Point(6, 44)
        Me.c_ghaly_mgd_1.Name = "c_ghaly_mgd_1"
        Me.c_ghaly_mgd_1.Size = New System.Drawing.Size(153, 17)
        Me.c_ghaly_mgd_1.TabIndex = 0
        Me.c_ghaly_mgd_1.TabStop = True
        Me.c_ghaly_mgd_1.Text = "Utilizza il valore del terreno."
        Me.c_ghaly_mgd_1.UseVisualStyleBackColor = True
        '
        'c_ghaly_mfi
        '
        Me.c_ghaly_mfi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ghaly_mfi.Controls.Add(Me.c_ghaly_fi0)
        Me.c_ghaly_mfi.Controls.Add(Me.c_ghaly_mfi_0)
        Me.c_ghaly_mfi.Controls.Add(Me.c_ghaly_mfi_1)
        Me.c_ghaly_mfi.Location = New System.Drawing.Point(6, 177)
        Me.c_ghaly_mfi.Name = "c_ghaly_mfi"
        Me.c_ghaly_mfi.Size = New System.Drawing.Size(390, 75)
        Me.c_ghaly_mfi.TabIndex = 44
        Me.c_ghaly_mfi.TabStop = False
        Me.c_ghaly_mfi.Text = "Metodo di calcolo dell'angolo di resistenza al taglio"
        '
        'c_ghaly_fi0
        '
        Me.c_ghaly_fi0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ghaly_fi0.Location = New System.Drawing.Point(284, 18)
        Me.c_ghaly_fi0.Name = "c_ghaly_fi0"
        Me.c_ghaly_fi0.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ghaly_fi0.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, 0)
        Me.c_ghaly_fi0.Size = New System.Drawing.Size(100, 20)
        Me.c_ghaly_fi0.TabIndex = 31
        '
        'c_ghaly_mfi_0
        '
        Me.c_ghaly_mfi_0.AutoSize = True
        Me.c_ghaly_mfi_0.Location = New System.Drawing.Point(6, 19)
        Me.c_ghaly_mfi_0.Name = "c_ghaly_mfi_0"
        Me.c_ghaly_mfi_0.Size = New System.Drawing.Size(166, 17)
        Me.c_ghaly_mfi_0.TabIndex = 1
        Me.c_ghaly_mfi_0.TabStop = True
        Me.c_ghaly_mfi_0.Text = "Utilizza il seguente valore di fi:"
        Me.c_ghaly_mfi_0.UseVisualStyleBackColor = True
        '
        'c_ghaly_mfi_1
        '
        Me.c_ghaly_mfi_1.AutoSize = True
        Me.c_ghaly_mfi_1.Location = New System.Drawing.Point(6, 44)
        Me.c_ghaly_mfi_1.Name = "c_ghaly_mfi_1"
        Me.c_ghaly_mfi_1.Size = New System.Drawing.Size(153, 17)
        Me.c_ghaly_mfi_1.TabIndex = 0
        Me.c_ghaly_mfi_1.TabStop = True
        Me.c_ghaly_mfi_1.Text = "Utilizza il valore del terreno."
        Me.c_ghaly_mfi_1.UseVisualStyleBackColor = True
        '
        'c_ghaly_mdr
        '
        Me.c_ghaly_mdr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ghaly_mdr.Controls.Add(Me.c_ghaly_dr0)
        Me.c_ghaly_mdr.Controls.Add(Me.c_ghaly_mdr_0)
        Me.c_ghaly_mdr.Controls.Add(Me.c_ghaly_mdr_1)
        Me.c_ghaly_mdr.Location = New System.Drawing.Point(6, 96)
        Me.c_ghaly_mdr.Name = "c_ghaly_mdr"
        Me.c_ghaly_mdr.Size = New System.Drawing.Size(390, 75)
        Me.c_ghaly_mdr.TabIndex = 43
        Me.c_ghaly_mdr.TabStop = False
        Me.c_ghaly_mdr.Text = "Metodo di calcolo dell'addensamento"
        '
        'c_ghaly_dr0
        '
        Me.c_ghaly_dr0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_ghaly_dr0.FormattingEnabled = True
        Me.c_ghaly_dr0.Location = New System.Drawing.Point(197, 19)
        Me.c_ghaly_dr0.Name = "c_ghaly_dr0"
        Me.c_ghaly_dr0.Size = New System.Drawing.Size(187, 21)
        Me.c_ghaly_dr0.TabIndex = 2
        '
        'c_ghaly_mdr_0
        '
        Me.c_ghaly_mdr_0.AutoSize = True
        Me.c_ghaly_mdr_0.Location = New System.Drawing.Point(6, 19)
        Me.c_ghaly_mdr_0.Name = "c_ghaly_mdr_0"
        Me.c_ghaly_mdr_0.Size = New System.Drawing.Size(147, 17)
        Me.c_ghaly_mdr_0.TabIndex = 1
        Me.c_ghaly_mdr_0.TabStop = True
        Me.c_ghaly_mdr_0.Text = "Utilizza il seguente valore:"
        Me.c_ghaly_mdr_0.UseVisualStyleBackColor = True
        '
        'c_ghaly_mdr_1
        '
        Me.c_ghaly_mdr_1.AutoSize = True
        Me.c_ghaly_mdr_1.Location = New System.Drawing.Point(6, 44)
        Me.c_ghaly_mdr_1.Name = "c_ghaly_mdr_1"
        Me.c_ghaly_mdr_1.Size = New System.Drawing.Size(309, 17)
        Me.c_ghaly_mdr_1.TabIndex = 0
        Me.c_ghaly_mdr_1.TabStop = True
        Me.c_ghaly_mdr_1.Text = "Ricava un valore indicativo dalla densità relativa del terreno."
        Me.c_ghaly_mdr_1.UseVisualStyleBackColor = True
        '
        'c_ghaly_sem
        '
        Me.c_ghaly_sem.ImageIndex = 1
        Me.c_ghaly_sem.ImageList = Me.c_imlsem
        Me.c_ghaly_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_ghaly_sem.Name = "c_ghaly_sem"
        Me.c_ghaly_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_ghaly_sem.TabIndex = 37
        '
        'c_ghaly_des
        '
        Me.c_ghaly_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ghaly_des.Location = New System.Drawing.Point(117, 29)
        Me.c_ghaly_des.Multiline = True
        Me.c_ghaly_des.Name = "c_ghaly_des"
        Me.c_ghaly_des.ReadOnly = True
        Me.c_ghaly_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_ghaly_des.Size = New System.Drawing.Size(279, 61)
        Me.c_ghaly_des.TabIndex = 34
        '
        'c_ghaly_img
        '
        Me.c_ghaly_img.Image = CType(resources.GetObject("c_ghaly_img.Image"), System.Drawing.Image)
        Me.c_ghaly_img.Location = New System.Drawing.Point(6, 29)
        Me.c_ghaly_img.Name = "c_ghaly_img"
        Me.c_ghaly_img.Size = New System.Drawing.Size(105, 61)
        Me.c_ghaly_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_ghaly_img.TabIndex = 10
        Me.c_ghaly_img.TabStop = False
        '
        'c_pan0
        '
        Me.c_pan0.Controls.Add(Me.c_cutr)
        Me.c_pan0.Controls.Add(Me.c_att_n)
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
        Me.c_webtab_por.Text = "Resistenza"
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
        'c_cutr
        '
        Me.c_cutr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cutr.Image = CType(resources.GetObject("c_cutr.Image"), System.Drawing.Image)
        Me.c_cutr.Location = New System.Drawing.Point(377, 6)
        Me.c_cutr.Name = "c_cutr"
        Me.c_cutr.Size = New System.Drawing.Size(23, 23)
        Me.c_cutr.TabIndex = 5
        Me.c_tip.SetToolTip(Me.c_cutr, "Definisce le Curve di Trasferimento")
        Me.c_cutr.UseVisualStyleBackColor = True
        '
        'CtrPaloRa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_splc)
        Me.Name = "CtrPaloRa"
        Me.Size = New System.Drawing.Size(750, 450)
        Me.c_splc.Panel1.ResumeLayout(False)
        Me.c_splc.Panel2.ResumeLayout(False)
        Me.c_splc.ResumeLayout(False)
        Me.c_tab.ResumeLayout(False)
        Me.c_tab_asseg.ResumeLayout(False)
        Me.c_tab_asseg.PerformLayout()
        Me.c_asseg_gb0.ResumeLayout(False)
        Me.c_asseg_gb0.PerformLayout()
        CType(Me.c_asseg_sdt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_meyad.ResumeLayout(False)
        Me.c_tab_meyad.PerformLayout()
        Me.c_meyad_mnu.ResumeLayout(False)
        Me.c_meyad_mnu.PerformLayout()
        CType(Me.c_meyad_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_ghaly.ResumeLayout(False)
        Me.c_tab_ghaly.PerformLayout()
        Me.c_ghaly_mgd.ResumeLayout(False)
        Me.c_ghaly_mgd.PerformLayout()
        Me.c_ghaly_mfi.ResumeLayout(False)
        Me.c_ghaly_mfi.PerformLayout()
        Me.c_ghaly_mdr.ResumeLayout(False)
        Me.c_ghaly_mdr.PerformLayout()
        CType(Me.c_ghaly_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_pan0.ResumeLayout(False)
        Me.c_pan1.ResumeLayout(False)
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
    Friend WithEvents c_imlsem As System.Windows.Forms.ImageList
    Friend WithEvents c_tim As System.Windows.Forms.Timer
    Friend WithEvents c_splc As System.Windows.Forms.SplitContainer
    Friend WithEvents c_tab As System.Windows.Forms.TabControl
    Friend WithEvents c_tab_asseg As System.Windows.Forms.TabPage
    Friend WithEvents c_asseg_sem As System.Windows.Forms.Label
    Friend WithEvents c_asseg_des As System.Windows.Forms.TextBox
    Friend WithEvents c_asseg_gb0 As System.Windows.Forms.GroupBox
    Friend WithEvents c_asseg_lb0 As System.Windows.Forms.Label
    Friend WithEvents c_asseg_rat As MideVan.CtrNumero
    Friend WithEvents c_asseg_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_tab_meyad As System.Windows.Forms.TabPage
    Friend WithEvents c_meyad_sem As System.Windows.Forms.Label
    Friend WithEvents c_meyad_mnu_lb0 As System.Windows.Forms.Label
    Friend WithEvents c_meyad_nu0 As MideVan.CtrNumero
    Friend WithEvents c_meyad_des As System.Windows.Forms.TextBox
    Friend WithEvents c_meyad_img As System.Windows.Forms.PictureBox
    Friend WithEvents c_meyad_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_tab_ghaly As System.Windows.Forms.TabPage
    Friend WithEvents c_ghaly_mfi As System.Windows.Forms.GroupBox
    Friend WithEvents c_ghaly_fi0 As MideVan.CtrNumero
    Friend WithEvents c_ghaly_mfi_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_ghaly_mfi_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_ghaly_mdr As System.Windows.Forms.GroupBox
    Friend WithEvents c_ghaly_mdr_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_ghaly_mdr_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_ghaly_sem As System.Windows.Forms.Label
    Friend WithEvents c_ghaly_des As System.Windows.Forms.TextBox
    Friend WithEvents c_ghaly_img As System.Windows.Forms.PictureBox
    Friend WithEvents c_ghaly_tit As System.Windows.Forms.CheckBox
    Friend WithEvents c_pan0 As System.Windows.Forms.Panel
    Friend WithEvents c_att_n As System.Windows.Forms.Button
    Friend WithEvents c_web As System.Windows.Forms.WebBrowser
    Friend WithEvents c_pan1 As System.Windows.Forms.Panel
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
    Friend WithEvents c_asseg_lb1 As System.Windows.Forms.Label
    Friend WithEvents c_asseg_sdt As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_meyad_mnu As System.Windows.Forms.GroupBox
    Friend WithEvents c_ghaly_mgd As System.Windows.Forms.GroupBox
    Friend WithEvents c_ghaly_gd0 As MideVan.CtrNumero
    Friend WithEvents c_ghaly_mgd_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_ghaly_mgd_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_ghaly_dr0 As System.Windows.Forms.ComboBox
    Friend WithEvents c_cutr As System.Windows.Forms.Button

End Class
