<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntStrato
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrIntStrato))
        Me.c_splc0 = New System.Windows.Forms.SplitContainer
        Me.c_tab3 = New System.Windows.Forms.TabControl
        Me.c_tab3_rel = New System.Windows.Forms.TabPage
        Me.c_web = New System.Windows.Forms.WebBrowser
        Me.c_tab3_cad = New System.Windows.Forms.TabPage
        Me.c_cad = New CtrMiniCad
        Me.c_cmcad = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcad_ott = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcad_rid = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcad_zoomin = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcad_zoomout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcad_tra = New System.Windows.Forms.ToolStripMenuItem
        Me.c_tab2 = New System.Windows.Forms.TabControl
        Me.c_tab2_opz = New System.Windows.Forms.TabPage
        Me.c_rel_tabcal = New System.Windows.Forms.CheckBox
        Me.c_rel_descor = New System.Windows.Forms.CheckBox
        Me.c_rel_fatcor = New System.Windows.Forms.CheckBox
        Me.c_rel_opzsta = New System.Windows.Forms.CheckBox
        Me.c_tab2_dr = New System.Windows.Forms.TabPage
        Me.c_intcptdr_a = New System.Windows.Forms.CheckBox
        Me.c_intsptdr_a = New System.Windows.Forms.CheckBox
        Me.c_intcptdr = New MideVan.CtrIntCptDr
        Me.c_intsptdr = New MideVan.CtrIntSptDr
        Me.c_tab2_fi = New System.Windows.Forms.TabPage
        Me.c_intcptfi_a = New System.Windows.Forms.CheckBox
        Me.c_intsptfi_a = New System.Windows.Forms.CheckBox
        Me.c_intcptfi = New MideVan.CtrIntCptFi
        Me.c_intsptfi = New MideVan.CtrIntSptFi
        Me.c_tab2_su = New System.Windows.Forms.TabPage
        Me.c_intcptsu = New MideVan.CtrIntCptSu
        Me.c_intsptsu = New MideVan.CtrIntSptSu
        Me.c_intcptsu_a = New System.Windows.Forms.CheckBox
        Me.c_intsptsu_a = New System.Windows.Forms.CheckBox
        Me.c_tab2_vs = New System.Windows.Forms.TabPage
        Me.c_intcptvs = New MideVan.CtrIntCptVs
        Me.c_intsptvs = New MideVan.CtrIntSptVs
        Me.c_intcptvs_a = New System.Windows.Forms.CheckBox
        Me.c_intsptvs_a = New System.Windows.Forms.CheckBox
        Me.c_imgl_tab2 = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tab0 = New System.Windows.Forms.TabControl
        Me.c_tab0_str = New System.Windows.Forms.TabPage
        Me.c_colstr = New MideVan.CtrPanColonna
        Me.c_tenstr0 = New MideVan.CtrPanTendina
        Me.c_panstr0 = New System.Windows.Forms.Panel
        Me.c_str_dati = New MideVan.CtrGriStringhe
        Me.c_tenstr1 = New MideVan.CtrPanTendina
        Me.c_panstr1 = New System.Windows.Forms.Panel
        Me.c_fal_dati = New MideVan.CtrGriStringhe
        Me.c_tab0_spt = New System.Windows.Forms.TabPage
        Me.c_colspt = New MideVan.CtrPanColonna
        Me.c_tenspt0 = New MideVan.CtrPanTendina
        Me.c_panspt0 = New System.Windows.Forms.Panel
        Me.c_spt_eli = New System.Windows.Forms.Button
        Me.c_spt_agg = New System.Windows.Forms.Button
        Me.c_spt_i = New System.Windows.Forms.ComboBox
        Me.c_tenspt1 = New MideVan.CtrPanTendina
        Me.c_spt_dati = New MideVan.CtrProvaSpt
        Me.c_tab0_cpt = New System.Windows.Forms.TabPage
        Me.c_colcpt = New MideVan.CtrPanColonna
        Me.c_tencpt0 = New MideVan.CtrPanTendina
        Me.c_pancpt0 = New System.Windows.Forms.Panel
        Me.c_cpt_eli = New System.Windows.Forms.Button
        Me.c_cpt_agg = New System.Windows.Forms.Button
        Me.c_cpt_i = New System.Windows.Forms.ComboBox
        Me.c_tencpt1 = New MideVan.CtrPanTendina
        Me.c_cpt_dati = New MideVan.CtrProvaCpt
        Me.c_imgl_tab0 = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tab1 = New System.Windows.Forms.TabControl
        Me.c_tab1_opzsta = New System.Windows.Forms.TabPage
        Me.c_opz_sta = New MideVan.CtrIntOpzStatistica
        Me.c_tab1_opzspt = New System.Windows.Forms.TabPage
        Me.c_opz_spt = New MideVan.CtrIntOpzCalcoloSpt
        Me.c_tab1_opzcpt = New System.Windows.Forms.TabPage
        Me.c_opz_cpt = New MideVan.CtrIntOpzCalcoloCpt
        Me.c_imgl_tab1 = New System.Windows.Forms.ImageList(Me.components)
        Me.c_cmd_coda = New AppCodaComandi(Me.components)
        Me.c_tim = New System.Windows.Forms.Timer(Me.components)
        CType(Me.c_splc0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splc0.Panel1.SuspendLayout()
        Me.c_splc0.Panel2.SuspendLayout()
        Me.c_splc0.SuspendLayout()
        Me.c_tab3.SuspendLayout()
        Me.c_tab3_rel.SuspendLayout()
        Me.c_tab3_cad.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_cmcad.SuspendLayout()
        Me.c_tab2.SuspendLayout()
        Me.c_tab2_opz.SuspendLayout()
        Me.c_tab2_dr.SuspendLayout()
        Me.c_tab2_fi.SuspendLayout()
        Me.c_tab2_su.SuspendLayout()
        Me.c_tab2_vs.SuspendLayout()
        Me.c_tab0.SuspendLayout()
        Me.c_tab0_str.SuspendLayout()
        Me.c_colstr.SuspendLayout()
        Me.c_tenstr0.SuspendLayout()
        Me.c_panstr0.SuspendLayout()
        Me.c_tenstr1.SuspendLayout()
        Me.c_panstr1.SuspendLayout()
        Me.c_tab0_spt.SuspendLayout()
        Me.c_colspt.SuspendLayout()
        Me.c_tenspt0.SuspendLayout()
        Me.c_panspt0.SuspendLayout()
        Me.c_tenspt1.SuspendLayout()
        Me.c_tab0_cpt.SuspendLayout()
        Me.c_colcpt.SuspendLayout()
        Me.c_tencpt0.SuspendLayout()
        Me.c_pancpt0.SuspendLayout()
        Me.c_tencpt1.SuspendLayout()
        Me.c_tab1.SuspendLayout()
        Me.c_tab1_opzsta.SuspendLayout()
        Me.c_tab1_opzspt.SuspendLayout()
        Me.c_tab1_opzcpt.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_splc0
        '
        Me.c_splc0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splc0.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_splc0.Location = New System.Drawing.Point(0, 0)
        Me.c_splc0.Name = "c_splc0"
        '
        'c_splc0.Panel1
        '
        Me.c_splc0.Panel1.Controls.Add(Me.c_tab3)
        Me.c_splc0.Panel1.Controls.Add(Me.c_tab2)
        '
        'c_splc0.Panel2
        '
        Me.c_splc0.Panel2.Controls.Add(Me.c_tab0)
        Me.c_splc0.Panel2.Controls.Add(Me.c_tab1)
        Me.c_splc0.Size = New System.Drawing.Size(873, 704)
        Me.c_splc0.SplitterDistance = 527
        Me.c_splc0.TabIndex = 0
        '
        'c_tab3
        '
        Me.c_tab3.Controls.Add(Me.c_tab3_rel)
        Me.c_tab3.Controls.Add(Me.c_tab3_cad)
        Me.c_tab3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab3.Location = New System.Drawing.Point(0, 215)
        Me.c_tab3.Name = "c_tab3"
        Me.c_tab3.SelectedIndex = 0
        Me.c_tab3.Size = New System.Drawing.Size(527, 489)
        Me.c_tab3.TabIndex = 5
        '
        'c_tab3_rel
        '
        Me.c_tab3_rel.Controls.Add(Me.c_web)
        Me.c_tab3_rel.Location = New System.Drawing.Point(4, 22)
        Me.c_tab3_rel.Name = "c_tab3_rel"
        Me.c_tab3_rel.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab3_rel.Size = New System.Drawing.Size(519, 463)
        Me.c_tab3_rel.TabIndex = 0
        Me.c_tab3_rel.Text = "Relazione"
        Me.c_tab3_rel.UseVisualStyleBackColor = True
        '
        'c_web
        '
        Me.c_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_web.Location = New System.Drawing.Point(3, 3)
        Me.c_web.MinimumSize = New System.Drawing.Size(20, 20)
        Me.c_web.Name = "c_web"
        Me.c_web.Size = New System.Drawing.Size(513, 457)
        Me.c_web.TabIndex = 3
        '
        'c_tab3_cad
        '
        Me.c_tab3_cad.Controls.Add(Me.c_cad)
        Me.c_tab3_cad.Location = New System.Drawing.Point(4, 22)
        Me.c_tab3_cad.Name = "c_tab3_cad"
        Me.c_tab3_cad.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab3_cad.Size = New System.Drawing.Size(519, 463)
        Me.c_tab3_cad.TabIndex = 1
        Me.c_tab3_cad.Text = "Disegno"
        Me.c_tab3_cad.UseVisualStyleBackColor = True
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.Color.White
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.ContextMenuStrip = Me.c_cmcad
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(3, 3)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(513, 457)
        Me.c_cad.TabIndex = 1
        '
        'c_cmcad
        '
        Me.c_cmcad.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_cmcad_ott, Me.c_cmcad_rid, Me.ToolStripSeparator2, Me.c_cmcad_zoomin, Me.c_cmcad_zoomout, Me.ToolStripSeparator1, Me.c_cmcad_tra})
        Me.c_cmcad.Name = "m_cm"
        Me.c_cmcad.Size = New System.Drawing.Size(170, 126)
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
        'c_tab2
        '
        Me.c_tab2.Controls.Add(Me.c_tab2_opz)
        Me.c_tab2.Controls.Add(Me.c_tab2_dr)
        Me.c_tab2.Controls.Add(Me.c_tab2_fi)
        Me.c_tab2.Controls.Add(Me.c_tab2_su)
        Me.c_tab2.Controls.Add(Me.c_tab2_vs)
        Me.c_tab2.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_tab2.ImageList = Me.c_imgl_tab2
        Me.c_tab2.Location = New System.Drawing.Point(0, 0)
        Me.c_tab2.Name = "c_tab2"
        Me.c_tab2.SelectedIndex = 0
        Me.c_tab2.Size = New System.Drawing.Size(527, 215)
        Me.c_tab2.TabIndex = 4
        '
        'c_tab2_opz
        '
        Me.c_tab2_opz.Controls.Add(Me.c_rel_tabcal)
        Me.c_tab2_opz.Controls.Add(Me.c_rel_descor)
        Me.c_tab2_opz.Controls.Add(Me.c_rel_fatcor)
        Me.c_tab2_opz.Controls.Add(Me.c_rel_opzsta)
        Me.c_tab2_opz.ImageIndex = 0
        Me.c_tab2_opz.Location = New System.Drawing.Point(4, 23)
        Me.c_tab2_opz.Name = "c_tab2_opz"
        Me.c_tab2_opz.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab2_opz.Size = New System.Drawing.Size(519, 188)
        Me.c_tab2_opz.TabIndex = 0
        Me.c_tab2_opz.Text = "Opzioni"
        Me.c_tab2_opz.UseVisualStyleBackColor = True
        '
        'c_rel_tabcal
        '
        Me.c_rel_tabcal.AutoSize = True
        Me.c_rel_tabcal.Checked = True
        Me.c_rel_tabcal.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_rel_tabcal.Location = New System.Drawing.Point(269, 29)
        Me.c_rel_tabcal.Name = "c_rel_tabcal"
        Me.c_rel_tabcal.Size = New System.Drawing.Size(157, 17)
        Me.c_rel_tabcal.TabIndex = 4
        Me.c_rel_tabcal.Text = "Tabelle di calcolo per quota"
        Me.c_rel_tabcal.UseVisualStyleBackColor = True
        '
        'c_rel_descor
        '
        Me.c_rel_descor.AutoSize = True
        Me.c_rel_descor.Checked = True
        Me.c_rel_descor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_rel_descor.Location = New System.Drawing.Point(6, 29)
        Me.c_rel_descor.Name = "c_rel_descor"
        Me.c_rel_descor.Size = New System.Drawing.Size(162, 17)
        Me.c_rel_descor.TabIndex = 3
        Me.c_rel_descor.Text = "Descrizione delle correlazioni"
        Me.c_rel_descor.UseVisualStyleBackColor = True
        '
        'c_rel_fatcor
        '
        Me.c_rel_fatcor.AutoSize = True
        Me.c_rel_fatcor.Checked = True
        Me.c_rel_fatcor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_rel_fatcor.Location = New System.Drawing.Point(269, 6)
        Me.c_rel_fatcor.Name = "c_rel_fatcor"
        Me.c_rel_fatcor.Size = New System.Drawing.Size(190, 17)
        Me.c_rel_fatcor.TabIndex = 2
        Me.c_rel_fatcor.Text = "Descrizione dei fattori di correzione"
        Me.c_rel_fatcor.UseVisualStyleBackColor = True
        '
        'c_rel_opzsta
        '
        Me.c_rel_opzsta.AutoSize = True
        Me.c_rel_opzsta.Checked = True
        Me.c_rel_opzsta.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_rel_opzsta.Location = New System.Drawing.Point(6, 6)
        Me.c_rel_opzsta.Name = "c_rel_opzsta"
        Me.c_rel_opzsta.Size = New System.Drawing.Size(247, 17)
        Me.c_rel_opzsta.TabIndex = 1
        Me.c_rel_opzsta.Text = "Descrizione dell'approccio di calcolo (statistica)"
        Me.c_rel_opzsta.UseVisualStyleBackColor = True
        '
        'c_tab2_dr
        '
        Me.c_tab2_dr.Controls.Add(Me.c_intcptdr_a)
        Me.c_tab2_dr.Controls.Add(Me.c_intsptdr_a)
        Me.c_tab2_dr.Controls.Add(Me.c_intcptdr)
        Me.c_tab2_dr.Controls.Add(Me.c_intsptdr)
        Me.c_tab2_dr.ImageIndex = 1
        Me.c_tab2_dr.Location = New System.Drawing.Point(4, 23)
        Me.c_tab2_dr.Name = "c_tab2_dr"
        Me.c_tab2_dr.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab2_dr.Size = New System.Drawing.Size(519, 188)
        Me.c_tab2_dr.TabIndex = 1
        Me.c_tab2_dr.Text = "Densità relativa"
        Me.c_tab2_dr.UseVisualStyleBackColor = True
        '
        'c_intcptdr_a
        '
        Me.c_intcptdr_a.AutoSize = True
        Me.c_intcptdr_a.Checked = True
        Me.c_intcptdr_a.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_intcptdr_a.Location = New System.Drawing.Point(242, 6)
        Me.c_intcptdr_a.Name = "c_intcptdr_a"
        Me.c_intcptdr_a.Size = New System.Drawing.Size(155, 17)
        Me.c_intcptdr_a.TabIndex = 4
        Me.c_intcptdr_a.Text = "Correlazioni con prove CPT"
        Me.c_intcptdr_a.UseVisualStyleBackColor = True
        '
        'c_intsptdr_a
        '
        Me.c_intsptdr_a.AutoSize = True
        Me.c_intsptdr_a.Checked = True
        Me.c_intsptdr_a.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_intsptdr_a.Location = New System.Drawing.Point(6, 6)
        Me.c_intsptdr_a.Name = "c_intsptdr_a"
        Me.c_intsptdr_a.Size = New System.Drawing.Size(155, 17)
        Me.c_intsptdr_a.TabIndex = 2
        Me.c_intsptdr_a.Text = "Correlazioni con prove SPT"
        Me.c_intsptdr_a.UseVisualStyleBackColor = True
        '
        'c_intcptdr
        '
        Me.c_intcptdr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_intcptdr.Location = New System.Drawing.Point(242, 29)
        Me.c_intcptdr.Name = "c_intcptdr"
        Me.c_intcptdr.Size = New System.Drawing.Size(250, 92)
        Me.c_intcptdr.TabIndex = 3
        '
        'c_intsptdr
        '
        Me.c_intsptdr.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_intsptdr.Location = New System.Drawing.Point(6, 29)
        Me.c_intsptdr.Name = "c_intsptdr"
        Me.c_intsptdr.Size = New System.Drawing.Size(230, 118)
        Me.c_intsptdr.TabIndex = 1
        '
        'c_tab2_fi
        '
        Me.c_tab2_fi.AutoScroll = True
        Me.c_tab2_fi.Controls.Add(Me.c_intcptfi_a)
        Me.c_tab2_fi.Controls.Add(Me.c_intsptfi_a)
        Me.c_tab2_fi.Controls.Add(Me.c_intcptfi)
        Me.c_tab2_fi.Controls.Add(Me.c_intsptfi)
        Me.c_tab2_fi.ImageIndex = 2
        Me.c_tab2_fi.Location = New System.Drawing.Point(4, 23)
        Me.c_tab2_fi.Name = "c_tab2_fi"
        Me.c_tab2_fi.Size = New System.Drawing.Size(519, 188)
        Me.c_tab2_fi.TabIndex = 2
        Me.c_tab2_fi.Text = "Angolo resistenza al taglio"
        Me.c_tab2_fi.UseVisualStyleBackColor = True
        '
        'c_intcptfi_a
        '
        Me.c_intcptfi_a.AutoSize = True
        Me.c_intcptfi_a.Checked = True
        Me.c_intcptfi_a.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_intcptfi_a.Location = New System.Drawing.Point(242, 6)
        Me.c_intcptfi_a.Name = "c_intcptfi_a"
        Me.c_intcptfi_a.Size = New System.Drawing.Size(155, 17)
        Me.c_intcptfi_a.TabIndex = 4
        Me.c_intcptfi_a.Text = "Correlazioni con prove CPT"
        Me.c_intcptfi_a.UseVisualStyleBackColor = True
        '
        'c_intsptfi_a
        '
        Me.c_intsptfi_a.AutoSize = True
        Me.c_intsptfi_a.Checked = True
        Me.c_intsptfi_a.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_intsptfi_a.Location = New System.Drawing.Point(6, 6)
        Me.c_intsptfi_a.Name = "c_intsptfi_a"
        Me.c_intsptfi_a.Size = New System.Drawing.Size(155, 17)
        Me.c_intsptfi_a.TabIndex = 3
        Me.c_intsptfi_a.Text = "Correlazioni con prove SPT"
        Me.c_intsptfi_a.UseVisualStyleBackColor = True
        '
        'c_intcptfi
        '
        Me.c_intcptfi.AutoScroll = True
        Me.c_intcptfi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_intcptfi.Location = New System.Drawing.Point(242, 29)
        Me.c_intcptfi.Name = "c_intcptfi"
        Me.c_intcptfi.Size = New System.Drawing.Size(230, 49)
        Me.c_intcptfi.TabIndex = 1
        '
        'c_intsptfi
        '
        Me.c_intsptfi.AutoScroll = True
        Me.c_intsptfi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_intsptfi.Location = New System.Drawing.Point(6, 29)
        Me.c_intsptfi.Name = "c_intsptfi"
        Me.c_intsptfi.Size = New System.Drawing.Size(230, 220)
        Me.c_intsptfi.TabIndex = 0
        '
        'c_tab2_su
        '
        Me.c_tab2_su.AutoScroll = True
        Me.c_tab2_su.Controls.Add(Me.c_intcptsu)
        Me.c_tab2_su.Controls.Add(Me.c_intsptsu)
        Me.c_tab2_su.Controls.Add(Me.c_intcptsu_a)
        Me.c_tab2_su.Controls.Add(Me.c_intsptsu_a)
        Me.c_tab2_su.ImageIndex = 3
        Me.c_tab2_su.Location = New System.Drawing.Point(4, 23)
        Me.c_tab2_su.Name = "c_tab2_su"
        Me.c_tab2_su.Size = New System.Drawing.Size(519, 188)
        Me.c_tab2_su.TabIndex = 3
        Me.c_tab2_su.Text = "Resistenza al taglio non drenata"
        Me.c_tab2_su.UseVisualStyleBackColor = True
        '
        'c_intcptsu
        '
        Me.c_intcptsu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_intcptsu.Location = New System.Drawing.Point(242, 29)
        Me.c_intcptsu.Name = "c_intcptsu"
        Me.c_intcptsu.Size = New System.Drawing.Size(230, 200)
        Me.c_intcptsu.TabIndex = 8
        '
        'c_intsptsu
        '
        Me.c_intsptsu.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_intsptsu.Location = New System.Drawing.Point(6, 29)
        Me.c_intsptsu.Name = "c_intsptsu"
        Me.c_intsptsu.Size = New System.Drawing.Size(230, 98)
        Me.c_intsptsu.TabIndex = 7
        '
        'c_intcptsu_a
        '
        Me.c_intcptsu_a.AutoSize = True
        Me.c_intcptsu_a.Checked = True
        Me.c_intcptsu_a.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_intcptsu_a.Location = New System.Drawing.Point(242, 6)
        Me.c_intcptsu_a.Name = "c_intcptsu_a"
        Me.c_intcptsu_a.Size = New System.Drawing.Size(155, 17)
        Me.c_intcptsu_a.TabIndex = 6
        Me.c_intcptsu_a.Text = "Correlazioni con prove CPT"
        Me.c_intcptsu_a.UseVisualStyleBackColor = True
        '
        'c_intsptsu_a
        '
        Me.c_intsptsu_a.AutoSize = True
        Me.c_intsptsu_a.Checked = True
        Me.c_intsptsu_a.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_intsptsu_a.Location = New System.Drawing.Point(6, 6)
        Me.c_intsptsu_a.Name = "c_intsptsu_a"
        Me.c_intsptsu_a.Size = New System.Drawing.Size(155, 17)
        Me.c_intsptsu_a.TabIndex = 5
        Me.c_intsptsu_a.Text = "Correlazioni con prove SPT"
        Me.c_intsptsu_a.UseVisualStyleBackColor = True
        '
        'c_tab2_vs
        '
        Me.c_tab2_vs.AutoScroll = True
        Me.c_tab2_vs.Controls.Add(Me.c_intcptvs)
        Me.c_tab2_vs.Controls.Add(Me.c_intsptvs)
        Me.c_tab2_vs.Controls.Add(Me.c_intcptvs_a)
        Me.c_tab2_vs.Controls.Add(Me.c_intsptvs_a)
        Me.c_tab2_vs.ImageIndex = 4
        Me.c_tab2_vs.Location = New System.Drawing.Point(4, 23)
        Me.c_tab2_vs.Name = "c_tab2_vs"
        Me.c_tab2_vs.Size = New System.Drawing.Size(519, 188)
        Me.c_tab2_vs.TabIndex = 4
        Me.c_tab2_vs.Text = "Velocità delle onde di taglio"
        Me.c_tab2_vs.UseVisualStyleBackColor = True
        '
        'c_intcptvs
        '
        Me.c_intcptvs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_intcptvs.Location = New System.Drawing.Point(242, 29)
        Me.c_intcptvs.Name = "c_intcptvs"
        Me.c_intcptvs.Size = New System.Drawing.Size(230, 23)
        Me.c_intcptvs.TabIndex = 10
        '
        'c_intsptvs
        '
        Me.c_intsptvs.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_intsptvs.Location = New System.Drawing.Point(6, 29)
        Me.c_intsptvs.Name = "c_intsptvs"
        Me.c_intsptvs.Size = New System.Drawing.Size(230, 75)
        Me.c_intsptvs.TabIndex = 9
        '
        'c_intcptvs_a
        '
        Me.c_intcptvs_a.AutoSize = True
        Me.c_intcptvs_a.Checked = True
        Me.c_intcptvs_a.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_intcptvs_a.Location = New System.Drawing.Point(242, 6)
        Me.c_intcptvs_a.Name = "c_intcptvs_a"
        Me.c_intcptvs_a.Size = New System.Drawing.Size(155, 17)
        Me.c_intcptvs_a.TabIndex = 8
        Me.c_intcptvs_a.Text = "Correlazioni con prove CPT"
        Me.c_intcptvs_a.UseVisualStyleBackColor = True
        '
        'c_intsptvs_a
        '
        Me.c_intsptvs_a.AutoSize = True
        Me.c_intsptvs_a.Checked = True
        Me.c_intsptvs_a.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_intsptvs_a.Location = New System.Drawing.Point(6, 6)
        Me.c_intsptvs_a.Name = "c_intsptvs_a"
        Me.c_intsptvs_a.Size = New System.Drawing.Size(155, 17)
        Me.c_intsptvs_a.TabIndex = 7
        Me.c_intsptvs_a.Text = "Correlazioni con prove SPT"
        Me.c_intsptvs_a.UseVisualStyleBackColor = True
        '
        'c_imgl_tab2
        '
        Me.c_imgl_tab2.ImageStream = CType(resources.GetObject("c_imgl_tab2.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_imgl_tab2.TransparentColor = System.Drawing.Color.Transparent
        Me.c_imgl_tab2.Images.SetKeyName(0, "preferences.png")
        Me.c_imgl_tab2.Images.SetKeyName(1, "terreno_Dr.png")
        Me.c_imgl_tab2.Images.SetKeyName(2, "terreno_fi.png")
        Me.c_imgl_tab2.Images.SetKeyName(3, "terreno_su.png")
        Me.c_imgl_tab2.Images.SetKeyName(4, "terreno_vs.png")
        '
        'c_tab0
        '
        Me.c_tab0.Controls.Add(Me.c_tab0_str)
        Me.c_tab0.Controls.Add(Me.c_tab0_spt)
        Me.c_tab0.Controls.Add(Me.c_tab0_cpt)
        Me.c_tab0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab0.ImageList = Me.c_imgl_tab0
        Me.c_tab0.Location = New System.Drawing.Point(0, 215)
        Me.c_tab0.Name = "c_tab0"
        Me.c_tab0.SelectedIndex = 0
        Me.c_tab0.Size = New System.Drawing.Size(342, 489)
        Me.c_tab0.TabIndex = 0
        '
        'c_tab0_str
        '
        Me.c_tab0_str.Controls.Add(Me.c_colstr)
        Me.c_tab0_str.ImageIndex = 0
        Me.c_tab0_str.Location = New System.Drawing.Point(4, 23)
        Me.c_tab0_str.Name = "c_tab0_str"
        Me.c_tab0_str.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab0_str.Size = New System.Drawing.Size(334, 462)
        Me.c_tab0_str.TabIndex = 0
        Me.c_tab0_str.Text = "Stratigrafia"
        Me.c_tab0_str.UseVisualStyleBackColor = True
        '
        'c_colstr
        '
        Me.c_colstr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_colstr.AutoSize = True
        Me.c_colstr.Controls.Add(Me.c_tenstr0)
        Me.c_colstr.Controls.Add(Me.c_tenstr1)
        Me.c_colstr.Location = New System.Drawing.Point(3, 3)
        Me.c_colstr.Name = "c_colstr"
        Me.c_colstr.Size = New System.Drawing.Size(328, 312)
        Me.c_colstr.TabIndex = 17
        '
        'c_tenstr0
        '
        Me.c_tenstr0.Controls.Add(Me.c_panstr0)
        Me.c_tenstr0.Location = New System.Drawing.Point(3, 3)
        Me.c_tenstr0.Name = "c_tenstr0"
        Me.c_tenstr0.PanAttivaPassoAltezza = True
        Me.c_tenstr0.PanImmagine = CType(resources.GetObject("c_tenstr0.PanImmagine"), System.Drawing.Image)
        Me.c_tenstr0.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tenstr0.PanTitolo = "        Strati"
        Me.c_tenstr0.Size = New System.Drawing.Size(322, 150)
        Me.c_tenstr0.TabIndex = 0
        '
        'c_panstr0
        '
        Me.c_panstr0.Controls.Add(Me.c_str_dati)
        Me.c_panstr0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panstr0.Location = New System.Drawing.Point(0, 20)
        Me.c_panstr0.Name = "c_panstr0"
        Me.c_panstr0.Size = New System.Drawing.Size(322, 130)
        Me.c_panstr0.TabIndex = 0
        '
        'c_str_dati
        '
        Me.c_str_dati.AutoScroll = True
        Me.c_str_dati.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_str_dati.BackColor = System.Drawing.SystemColors.Window
        Me.c_str_dati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_str_dati.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_str_dati.GriMostraSempreSelezione = True
        Me.c_str_dati.GriSelezioneNienteAttiva = False
        Me.c_str_dati.GriSelezioneTuttoAttiva = False
        Me.c_str_dati.Location = New System.Drawing.Point(0, 0)
        Me.c_str_dati.Name = "c_str_dati"
        Me.c_str_dati.Size = New System.Drawing.Size(322, 130)
        Me.c_str_dati.TabIndex = 1
        '
        'c_tenstr1
        '
        Me.c_tenstr1.Controls.Add(Me.c_panstr1)
        Me.c_tenstr1.Location = New System.Drawing.Point(3, 159)
        Me.c_tenstr1.Name = "c_tenstr1"
        Me.c_tenstr1.PanAttivaPassoAltezza = True
        Me.c_tenstr1.PanImmagine = CType(resources.GetObject("c_tenstr1.PanImmagine"), System.Drawing.Image)
        Me.c_tenstr1.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tenstr1.PanTitolo = "        Falde"
        Me.c_tenstr1.Size = New System.Drawing.Size(322, 150)
        Me.c_tenstr1.TabIndex = 0
        '
        'c_panstr1
        '
        Me.c_panstr1.Controls.Add(Me.c_fal_dati)
        Me.c_panstr1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panstr1.Location = New System.Drawing.Point(0, 20)
        Me.c_panstr1.Name = "c_panstr1"
        Me.c_panstr1.Size = New System.Drawing.Size(322, 130)
        Me.c_panstr1.TabIndex = 1
        '
        'c_fal_dati
        '
        Me.c_fal_dati.AutoScroll = True
        Me.c_fal_dati.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_fal_dati.BackColor = System.Drawing.SystemColors.Window
        Me.c_fal_dati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_fal_dati.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_fal_dati.GriMostraSempreSelezione = True
        Me.c_fal_dati.GriSelezioneNienteAttiva = False
        Me.c_fal_dati.GriSelezioneTuttoAttiva = False
        Me.c_fal_dati.Location = New System.Drawing.Point(0, 0)
        Me.c_fal_dati.Name = "c_fal_dati"
        Me.c_fal_dati.Size = New System.Drawing.Size(322, 130)
        Me.c_fal_dati.TabIndex = 16
        '
        'c_tab0_spt
        '
        Me.c_tab0_spt.Controls.Add(Me.c_colspt)
        Me.c_tab0_spt.ImageIndex = 1
        Me.c_tab0_spt.Location = New System.Drawing.Point(4, 23)
        Me.c_tab0_spt.Name = "c_tab0_spt"
        Me.c_tab0_spt.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab0_spt.Size = New System.Drawing.Size(334, 462)
        Me.c_tab0_spt.TabIndex = 1
        Me.c_tab0_spt.Text = "Prove SPT"
        Me.c_tab0_spt.UseVisualStyleBackColor = True
        '
        'c_colspt
        '
        Me.c_colspt.Controls.Add(Me.c_tenspt0)
        Me.c_colspt.Controls.Add(Me.c_tenspt1)
        Me.c_colspt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_colspt.Location = New System.Drawing.Point(3, 3)
        Me.c_colspt.Name = "c_colspt"
        Me.c_colspt.Size = New System.Drawing.Size(328, 456)
        Me.c_colspt.TabIndex = 4
        '
        'c_tenspt0
        '
        Me.c_tenspt0.Controls.Add(Me.c_panspt0)
        Me.c_tenspt0.Location = New System.Drawing.Point(3, 3)
        Me.c_tenspt0.Name = "c_tenspt0"
        Me.c_tenspt0.PanImmagine = CType(resources.GetObject("c_tenspt0.PanImmagine"), System.Drawing.Image)
        Me.c_tenspt0.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tenspt0.PanTitolo = "        Elenco delle prove"
        Me.c_tenspt0.Size = New System.Drawing.Size(322, 80)
        Me.c_tenspt0.TabIndex = 4
        '
        'c_panspt0
        '
        Me.c_panspt0.Controls.Add(Me.c_spt_eli)
        Me.c_panspt0.Controls.Add(Me.c_spt_agg)
        Me.c_panspt0.Controls.Add(Me.c_spt_i)
        Me.c_panspt0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_panspt0.Location = New System.Drawing.Point(0, 20)
        Me.c_panspt0.Name = "c_panspt0"
        Me.c_panspt0.Size = New System.Drawing.Size(322, 60)
        Me.c_panspt0.TabIndex = 0
        '
        'c_spt_eli
        '
        Me.c_spt_eli.Image = CType(resources.GetObject("c_spt_eli.Image"), System.Drawing.Image)
        Me.c_spt_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_spt_eli.Location = New System.Drawing.Point(84, 30)
        Me.c_spt_eli.Name = "c_spt_eli"
        Me.c_spt_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_spt_eli.TabIndex = 15
        Me.c_spt_eli.Text = "    Elimina"
        Me.c_spt_eli.UseVisualStyleBackColor = True
        '
        'c_spt_agg
        '
        Me.c_spt_agg.Image = CType(resources.GetObject("c_spt_agg.Image"), System.Drawing.Image)
        Me.c_spt_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_spt_agg.Location = New System.Drawing.Point(3, 30)
        Me.c_spt_agg.Name = "c_spt_agg"
        Me.c_spt_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_spt_agg.TabIndex = 14
        Me.c_spt_agg.Text = "    Aggiungi"
        Me.c_spt_agg.UseVisualStyleBackColor = True
        '
        'c_spt_i
        '
        Me.c_spt_i.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_spt_i.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_spt_i.FormattingEnabled = True
        Me.c_spt_i.Location = New System.Drawing.Point(3, 3)
        Me.c_spt_i.Name = "c_spt_i"
        Me.c_spt_i.Size = New System.Drawing.Size(316, 21)
        Me.c_spt_i.TabIndex = 1
        '
        'c_tenspt1
        '
        Me.c_tenspt1.Controls.Add(Me.c_spt_dati)
        Me.c_tenspt1.Location = New System.Drawing.Point(3, 89)
        Me.c_tenspt1.Name = "c_tenspt1"
        Me.c_tenspt1.PanAttivaPassoAltezza = True
        Me.c_tenspt1.PanImmagine = CType(resources.GetObject("c_tenspt1.PanImmagine"), System.Drawing.Image)
        Me.c_tenspt1.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tenspt1.PanTitolo = "        Prova SPT"
        Me.c_tenspt1.Size = New System.Drawing.Size(322, 350)
        Me.c_tenspt1.TabIndex = 3
        '
        'c_spt_dati
        '
        Me.c_spt_dati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spt_dati.Location = New System.Drawing.Point(0, 20)
        Me.c_spt_dati.Name = "c_spt_dati"
        Me.c_spt_dati.Size = New System.Drawing.Size(322, 330)
        Me.c_spt_dati.TabIndex = 0
        '
        'c_tab0_cpt
        '
        Me.c_tab0_cpt.Controls.Add(Me.c_colcpt)
        Me.c_tab0_cpt.ImageIndex = 2
        Me.c_tab0_cpt.Location = New System.Drawing.Point(4, 23)
        Me.c_tab0_cpt.Name = "c_tab0_cpt"
        Me.c_tab0_cpt.Size = New System.Drawing.Size(334, 462)
        Me.c_tab0_cpt.TabIndex = 2
        Me.c_tab0_cpt.Text = "Prove CPT"
        Me.c_tab0_cpt.UseVisualStyleBackColor = True
        '
        'c_colcpt
        '
        Me.c_colcpt.Controls.Add(Me.c_tencpt0)
        Me.c_colcpt.Controls.Add(Me.c_tencpt1)
        Me.c_colcpt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_colcpt.Location = New System.Drawing.Point(0, 0)
        Me.c_colcpt.Name = "c_colcpt"
        Me.c_colcpt.Size = New System.Drawing.Size(334, 462)
        Me.c_colcpt.TabIndex = 5
        '
        'c_tencpt0
        '
        Me.c_tencpt0.Controls.Add(Me.c_pancpt0)
        Me.c_tencpt0.Location = New System.Drawing.Point(3, 3)
        Me.c_tencpt0.Name = "c_tencpt0"
        Me.c_tencpt0.PanImmagine = CType(resources.GetObject("c_tencpt0.PanImmagine"), System.Drawing.Image)
        Me.c_tencpt0.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tencpt0.PanTitolo = "        Elenco delle prove"
        Me.c_tencpt0.Size = New System.Drawing.Size(328, 80)
        Me.c_tencpt0.TabIndex = 7
        '
        'c_pancpt0
        '
        Me.c_pancpt0.Controls.Add(Me.c_cpt_eli)
        Me.c_pancpt0.Controls.Add(Me.c_cpt_agg)
        Me.c_pancpt0.Controls.Add(Me.c_cpt_i)
        Me.c_pancpt0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pancpt0.Location = New System.Drawing.Point(0, 20)
        Me.c_pancpt0.Name = "c_pancpt0"
        Me.c_pancpt0.Size = New System.Drawing.Size(328, 60)
        Me.c_pancpt0.TabIndex = 0
        '
        'c_cpt_eli
        '
        Me.c_cpt_eli.Image = CType(resources.GetObject("c_cpt_eli.Image"), System.Drawing.Image)
        Me.c_cpt_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpt_eli.Location = New System.Drawing.Point(84, 30)
        Me.c_cpt_eli.Name = "c_cpt_eli"
        Me.c_cpt_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_cpt_eli.TabIndex = 17
        Me.c_cpt_eli.Text = "    Elimina"
        Me.c_cpt_eli.UseVisualStyleBackColor = True
        '
        'c_cpt_agg
        '
        Me.c_cpt_agg.Image = CType(resources.GetObject("c_cpt_agg.Image"), System.Drawing.Image)
        Me.c_cpt_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpt_agg.Location = New System.Drawing.Point(3, 30)
        Me.c_cpt_agg.Name = "c_cpt_agg"
        Me.c_cpt_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_cpt_agg.TabIndex = 16
        Me.c_cpt_agg.Text = "    Aggiungi"
        Me.c_cpt_agg.UseVisualStyleBackColor = True
        '
        'c_cpt_i
        '
        Me.c_cpt_i.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cpt_i.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cpt_i.FormattingEnabled = True
        Me.c_cpt_i.Location = New System.Drawing.Point(3, 3)
        Me.c_cpt_i.Name = "c_cpt_i"
        Me.c_cpt_i.Size = New System.Drawing.Size(322, 21)
        Me.c_cpt_i.TabIndex = 0
        '
        'c_tencpt1
        '
        Me.c_tencpt1.Controls.Add(Me.c_cpt_dati)
        Me.c_tencpt1.Location = New System.Drawing.Point(3, 89)
        Me.c_tencpt1.Name = "c_tencpt1"
        Me.c_tencpt1.PanAttivaPassoAltezza = True
        Me.c_tencpt1.PanImmagine = CType(resources.GetObject("c_tencpt1.PanImmagine"), System.Drawing.Image)
        Me.c_tencpt1.PanTipoDisegno = MideVan.CtrPanTendina.TipoDisegno.StiliVisivi
        Me.c_tencpt1.PanTitolo = "        Prova CPT"
        Me.c_tencpt1.Size = New System.Drawing.Size(328, 350)
        Me.c_tencpt1.TabIndex = 6
        '
        'c_cpt_dati
        '
        Me.c_cpt_dati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cpt_dati.Location = New System.Drawing.Point(0, 20)
        Me.c_cpt_dati.Name = "c_cpt_dati"
        Me.c_cpt_dati.Size = New System.Drawing.Size(328, 330)
        Me.c_cpt_dati.TabIndex = 0
        '
        'c_imgl_tab0
        '
        Me.c_imgl_tab0.ImageStream = CType(resources.GetObject("c_imgl_tab0.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_imgl_tab0.TransparentColor = System.Drawing.Color.Transparent
        Me.c_imgl_tab0.Images.SetKeyName(0, "strati.png")
        Me.c_imgl_tab0.Images.SetKeyName(1, "provaspt.png")
        Me.c_imgl_tab0.Images.SetKeyName(2, "provacpt.png")
        '
        'c_tab1
        '
        Me.c_tab1.Controls.Add(Me.c_tab1_opzsta)
        Me.c_tab1.Controls.Add(Me.c_tab1_opzspt)
        Me.c_tab1.Controls.Add(Me.c_tab1_opzcpt)
        Me.c_tab1.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_tab1.ImageList = Me.c_imgl_tab1
        Me.c_tab1.Location = New System.Drawing.Point(0, 0)
        Me.c_tab1.Name = "c_tab1"
        Me.c_tab1.SelectedIndex = 0
        Me.c_tab1.Size = New System.Drawing.Size(342, 215)
        Me.c_tab1.TabIndex = 0
        '
        'c_tab1_opzsta
        '
        Me.c_tab1_opzsta.Controls.Add(Me.c_opz_sta)
        Me.c_tab1_opzsta.ImageIndex = 0
        Me.c_tab1_opzsta.Location = New System.Drawing.Point(4, 23)
        Me.c_tab1_opzsta.Name = "c_tab1_opzsta"
        Me.c_tab1_opzsta.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab1_opzsta.Size = New System.Drawing.Size(334, 188)
        Me.c_tab1_opzsta.TabIndex = 0
        Me.c_tab1_opzsta.Text = "Statistica"
        Me.c_tab1_opzsta.UseVisualStyleBackColor = True
        '
        'c_opz_sta
        '
        Me.c_opz_sta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_opz_sta.Location = New System.Drawing.Point(3, 3)
        Me.c_opz_sta.Name = "c_opz_sta"
        Me.c_opz_sta.Size = New System.Drawing.Size(328, 182)
        Me.c_opz_sta.TabIndex = 0
        '
        'c_tab1_opzspt
        '
        Me.c_tab1_opzspt.Controls.Add(Me.c_opz_spt)
        Me.c_tab1_opzspt.ImageIndex = 1
        Me.c_tab1_opzspt.Location = New System.Drawing.Point(4, 23)
        Me.c_tab1_opzspt.Name = "c_tab1_opzspt"
        Me.c_tab1_opzspt.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab1_opzspt.Size = New System.Drawing.Size(334, 188)
        Me.c_tab1_opzspt.TabIndex = 1
        Me.c_tab1_opzspt.Text = "Opzioni SPT"
        Me.c_tab1_opzspt.UseVisualStyleBackColor = True
        '
        'c_opz_spt
        '
        Me.c_opz_spt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_opz_spt.Location = New System.Drawing.Point(3, 3)
        Me.c_opz_spt.Name = "c_opz_spt"
        Me.c_opz_spt.Size = New System.Drawing.Size(328, 182)
        Me.c_opz_spt.TabIndex = 0
        '
        'c_tab1_opzcpt
        '
        Me.c_tab1_opzcpt.Controls.Add(Me.c_opz_cpt)
        Me.c_tab1_opzcpt.ImageIndex = 2
        Me.c_tab1_opzcpt.Location = New System.Drawing.Point(4, 23)
        Me.c_tab1_opzcpt.Name = "c_tab1_opzcpt"
        Me.c_tab1_opzcpt.Size = New System.Drawing.Size(334, 188)
        Me.c_tab1_opzcpt.TabIndex = 2
        Me.c_tab1_opzcpt.Text = "Opzioni CPT"
        Me.c_tab1_opzcpt.UseVisualStyleBackColor = True
        '
        'c_opz_cpt
        '
        Me.c_opz_cpt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_opz_cpt.Location = New System.Drawing.Point(0, 0)
        Me.c_opz_cpt.Name = "c_opz_cpt"
        Me.c_opz_cpt.Size = New System.Drawing.Size(334, 188)
        Me.c_opz_cpt.TabIndex = 0
        '
        'c_imgl_tab1
        '
        Me.c_imgl_tab1.ImageStream = CType(resources.GetObject("c_imgl_tab1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_imgl_tab1.TransparentColor = System.Drawing.Color.Transparent
        Me.c_imgl_tab1.Images.SetKeyName(0, "line-chart.png")
        Me.c_imgl_tab1.Images.SetKeyName(1, "provaspt.png")
        Me.c_imgl_tab1.Images.SetKeyName(2, "provacpt.png")
        '
        'c_cmd_coda
        '
        Me.c_cmd_coda.NumeroMax = 2
        '
        'c_tim
        '
        '
        'CtrIntStrato
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_splc0)
        Me.Name = "CtrIntStrato"
        Me.Size = New System.Drawing.Size(873, 704)
        Me.c_splc0.Panel1.ResumeLayout(False)
        Me.c_splc0.Panel2.ResumeLayout(False)
        CType(Me.c_splc0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splc0.ResumeLayout(False)
        Me.c_tab3.ResumeLayout(False)
        Me.c_tab3_rel.ResumeLayout(False)
        Me.c_tab3_cad.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_cmcad.ResumeLayout(False)
        Me.c_tab2.ResumeLayout(False)
        Me.c_tab2_opz.ResumeLayout(False)
        Me.c_tab2_opz.PerformLayout()
        Me.c_tab2_dr.ResumeLayout(False)
        Me.c_tab2_dr.PerformLayout()
        Me.c_tab2_fi.ResumeLayout(False)
        Me.c_tab2_fi.PerformLayout()
        Me.c_tab2_su.ResumeLayout(False)
        Me.c_tab2_su.PerformLayout()
        Me.c_tab2_vs.ResumeLayout(False)
        Me.c_tab2_vs.PerformLayout()
        Me.c_tab0.ResumeLayout(False)
        Me.c_tab0_str.ResumeLayout(False)
        Me.c_tab0_str.PerformLayout()
        Me.c_colstr.ResumeLayout(False)
        Me.c_tenstr0.ResumeLayout(False)
        Me.c_panstr0.ResumeLayout(False)
        Me.c_tenstr1.ResumeLayout(False)
        Me.c_panstr1.ResumeLayout(False)
        Me.c_tab0_spt.ResumeLayout(False)
        Me.c_colspt.ResumeLayout(False)
        Me.c_tenspt0.ResumeLayout(False)
        Me.c_panspt0.ResumeLayout(False)
        Me.c_tenspt1.ResumeLayout(False)
        Me.c_tab0_cpt.ResumeLayout(False)
        Me.c_colcpt.ResumeLayout(False)
        Me.c_tencpt0.ResumeLayout(False)
        Me.c_pancpt0.ResumeLayout(False)
        Me.c_tencpt1.ResumeLayout(False)
        Me.c_tab1.ResumeLayout(False)
        Me.c_tab1_opzsta.ResumeLayout(False)
        Me.c_tab1_opzspt.ResumeLayout(False)
        Me.c_tab1_opzcpt.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_splc0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_web As System.Windows.Forms.WebBrowser
    Friend WithEvents c_tab0 As System.Windows.Forms.TabControl
    Friend WithEvents c_tab0_str As System.Windows.Forms.TabPage
    Friend WithEvents c_tab0_spt As System.Windows.Forms.TabPage
    Friend WithEvents c_tab0_cpt As System.Windows.Forms.TabPage
    Friend WithEvents c_panspt0 As System.Windows.Forms.Panel
    Friend WithEvents c_pancpt0 As System.Windows.Forms.Panel
    Friend WithEvents c_spt_i As System.Windows.Forms.ComboBox
    Friend WithEvents c_cpt_i As System.Windows.Forms.ComboBox
    Friend WithEvents c_tab1 As System.Windows.Forms.TabControl
    Friend WithEvents c_tab1_opzsta As System.Windows.Forms.TabPage
    Friend WithEvents c_tab1_opzspt As System.Windows.Forms.TabPage
    Friend WithEvents c_opz_sta As MideVan.CtrIntOpzStatistica
    Friend WithEvents c_opz_spt As MideVan.CtrIntOpzCalcoloSpt
    Friend WithEvents c_str_dati As MideVan.CtrGriStringhe
    Friend WithEvents c_fal_dati As MideVan.CtrGriStringhe
    Friend WithEvents c_tab2 As System.Windows.Forms.TabControl
    Friend WithEvents c_tab2_opz As System.Windows.Forms.TabPage
    Friend WithEvents c_tab2_dr As System.Windows.Forms.TabPage
    Friend WithEvents c_tab2_fi As System.Windows.Forms.TabPage
    Friend WithEvents c_intcptfi As MideVan.CtrIntCptFi
    Friend WithEvents c_intsptfi As MideVan.CtrIntSptFi
    Friend WithEvents c_intsptdr As MideVan.CtrIntSptDr
    Friend WithEvents c_intsptdr_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_intcptfi_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_intsptfi_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_intcptdr_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_intcptdr As MideVan.CtrIntCptDr
    Friend WithEvents c_rel_descor As System.Windows.Forms.CheckBox
    Friend WithEvents c_rel_fatcor As System.Windows.Forms.CheckBox
    Friend WithEvents c_rel_opzsta As System.Windows.Forms.CheckBox
    Friend WithEvents c_imgl_tab0 As System.Windows.Forms.ImageList
    Friend WithEvents c_imgl_tab1 As System.Windows.Forms.ImageList
    Friend WithEvents c_imgl_tab2 As System.Windows.Forms.ImageList
    Friend WithEvents c_rel_tabcal As System.Windows.Forms.CheckBox
    Friend WithEvents c_colspt As MideVan.CtrPanColonna
    Friend WithEvents c_tenspt0 As MideVan.CtrPanTendina
    Friend WithEvents c_tenspt1 As MideVan.CtrPanTendina
    Friend WithEvents c_colcpt As MideVan.CtrPanColonna
    Friend WithEvents c_tencpt0 As MideVan.CtrPanTendina
    Friend WithEvents c_tencpt1 As MideVan.CtrPanTendina
    Friend WithEvents c_colstr As MideVan.CtrPanColonna
    Friend WithEvents c_tenstr0 As MideVan.CtrPanTendina
    Friend WithEvents c_panstr0 As System.Windows.Forms.Panel
    Friend WithEvents c_tenstr1 As MideVan.CtrPanTendina
    Friend WithEvents c_panstr1 As System.Windows.Forms.Panel
    Friend WithEvents c_tab3 As System.Windows.Forms.TabControl
    Friend WithEvents c_tab3_rel As System.Windows.Forms.TabPage
    Friend WithEvents c_tab3_cad As System.Windows.Forms.TabPage
    Friend WithEvents c_cad As CtrMiniCad
    Friend WithEvents c_tab1_opzcpt As System.Windows.Forms.TabPage
    Friend WithEvents c_opz_cpt As MideVan.CtrIntOpzCalcoloCpt
    Friend WithEvents c_cmcad As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents c_cmcad_ott As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcad_rid As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcad_zoomin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcad_zoomout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcad_tra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmd_coda As AppCodaComandi
    Friend WithEvents c_spt_dati As MideVan.CtrProvaSpt
    Friend WithEvents c_cpt_dati As MideVan.CtrProvaCpt
    Friend WithEvents c_spt_eli As System.Windows.Forms.Button
    Friend WithEvents c_spt_agg As System.Windows.Forms.Button
    Friend WithEvents c_cpt_eli As System.Windows.Forms.Button
    Friend WithEvents c_cpt_agg As System.Windows.Forms.Button
    Friend WithEvents c_tab2_su As System.Windows.Forms.TabPage
    Friend WithEvents c_intcptsu_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_intsptsu_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_intcptsu As MideVan.CtrIntCptSu
    Friend WithEvents c_intsptsu As MideVan.CtrIntSptSu
    Friend WithEvents c_tab2_vs As System.Windows.Forms.TabPage
    Friend WithEvents c_intcptvs_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_intsptvs_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_intcptvs As MideVan.CtrIntCptVs
    Friend WithEvents c_intsptvs As MideVan.CtrIntSptVs
    Friend WithEvents c_tim As System.Windows.Forms.Timer

End Class
