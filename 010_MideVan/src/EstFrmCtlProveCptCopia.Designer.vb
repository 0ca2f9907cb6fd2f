<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstFrmCtlProveCptCopia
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstFrmCtlProveCptCopia))
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_cptp_eli = New System.Windows.Forms.Button()
        Me.c_cptp_tru = New System.Windows.Forms.Button()
        Me.c_cptp_trn = New System.Windows.Forms.Button()
        Me.c_cptp_imp = New System.Windows.Forms.Button()
        Me.c_cpts_eli = New System.Windows.Forms.Button()
        Me.c_cpts_tru = New System.Windows.Forms.Button()
        Me.c_cpts_trn = New System.Windows.Forms.Button()
        Me.c_cpts_imp = New System.Windows.Forms.Button()
        Me.c_spl0 = New System.Windows.Forms.SplitContainer()
        Me.c_spl1 = New System.Windows.Forms.SplitContainer()
        Me.c_cptp = New System.Windows.Forms.DataGridView()
        Me.c_colp_nome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_colp_desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_cptp_dati = New MideVan.CtrCtlProvaCpt()
        Me.c_panp1 = New System.Windows.Forms.Panel()
        Me.c_panp0 = New System.Windows.Forms.Panel()
        Me.c_cptp_nf = New System.Windows.Forms.Label()
        Me.c_spl2 = New System.Windows.Forms.SplitContainer()
        Me.c_cpts = New System.Windows.Forms.DataGridView()
        Me.c_cols_nome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_cols_desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_cpts_dati = New MideVan.CtrCtlProvaCpt()
        Me.c_pans1 = New System.Windows.Forms.Panel()
        Me.c_pans0 = New System.Windows.Forms.Panel()
        Me.c_cpts_nf = New System.Windows.Forms.Label()
        Me.c_bss = New System.Windows.Forms.BindingSource(Me.components)
        Me.c_bsp = New System.Windows.Forms.BindingSource(Me.components)
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        Me.c_spl1.Panel1.SuspendLayout()
        Me.c_spl1.Panel2.SuspendLayout()
        Me.c_spl1.SuspendLayout()
        CType(Me.c_cptp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_panp0.SuspendLayout()
        Me.c_spl2.Panel1.SuspendLayout()
        Me.c_spl2.Panel2.SuspendLayout()
        Me.c_spl2.SuspendLayout()
        CType(Me.c_cpts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_pans0.SuspendLayout()
        CType(Me.c_bss, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_bsp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_cptp_eli
        '
        Me.c_cptp_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cptp_eli.Image = CType(resources.GetObject("c_cptp_eli.Image"), System.Drawing.Image)
        Me.c_cptp_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cptp_eli.Location = New System.Drawing.Point(594, 3)
        Me.c_cptp_eli.Name = "c_cptp_eli"
        Me.c_cptp_eli.Size = New System.Drawing.Size(75, 25)
        Me.c_cptp_eli.TabIndex = 21
        Me.c_cptp_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_cptp_eli, "Elimina tutte le prove CPT selezionate nell'elenco superiore (principale)")
        Me.c_cptp_eli.UseVisualStyleBackColor = True
        '
        'c_cptp_tru
        '
        Me.c_cptp_tru.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cptp_tru.Image = CType(resources.GetObject("c_cptp_tru.Image"), System.Drawing.Image)
        Me.c_cptp_tru.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cptp_tru.Location = New System.Drawing.Point(772, 4)
        Me.c_cptp_tru.Name = "c_cptp_tru"
        Me.c_cptp_tru.Size = New System.Drawing.Size(97, 25)
        Me.c_cptp_tru.TabIndex = 18
        Me.c_cptp_tru.Text = "    Trova uguale"
        Me.c_tip.SetToolTip(Me.c_cptp_tru, "Seleziona tutte le prove CPT dell'elenco inferiore (secondario)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "che sono esatt" & _
        "amente uguali" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ad una delle prove CPT selezionate nell'elenc" & _
        "o superiore (principale)")
        Me.c_cptp_tru.UseVisualStyleBackColor = True
        '
        'c_cptp_trn
        '
        Me.c_cptp_trn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cptp_trn.Image = CType(resources.GetObject("c_cptp_trn.Image"), System.Drawing.Image)
        Me.c_cptp_trn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cptp_trn.Location = New System.Drawing.Point(675, 4)
        Me.c_cptp_trn.Name = "c_cptp_trn"
        Me.c_cptp_trn.Size = New System.Drawing.Size(91, 25)
        Me.c_cptp_trn.TabIndex = 17
        Me.c_cptp_trn.Text = "    Trova nome"
        Me.c_tip.SetToolTip(Me.c_cptp_trn, "Seleziona tutte le prove CPT dell'elenco inferiore (secondario)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "che hanno esat" & _
        "tamente lo stesso nome" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di una delle prove CPT selezionate n" & _
        "ell'elenco superiore (principale)")
        Me.c_cptp_trn.UseVisualStyleBackColor = True
        '
        'c_cptp_imp
        '
        Me.c_cptp_imp.Image = CType(resources.GetObject("c_cptp_imp.Image"), System.Drawing.Image)
        Me.c_cptp_imp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cptp_imp.Location = New System.Drawing.Point(3, 4)
        Me.c_cptp_imp.Name = "c_cptp_imp"
        Me.c_cptp_imp.Size = New System.Drawing.Size(71, 25)
        Me.c_cptp_imp.TabIndex = 16
        Me.c_cptp_imp.Text = "    Importa"
        Me.c_tip.SetToolTip(Me.c_cptp_imp, "Copia le prove CPT selezionate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dall'elenco superiore (principale" & _
        " - origine dati)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "all'elenco inferiore (secondario - destinazio" & _
        "ne)")
        Me.c_cptp_imp.UseVisualStyleBackColor = True
        '
        'c_cpts_eli
        '
        Me.c_cpts_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cpts_eli.Image = CType(resources.GetObject("c_cpts_eli.Image"), System.Drawing.Image)
        Me.c_cpts_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpts_eli.Location = New System.Drawing.Point(594, 3)
        Me.c_cpts_eli.Name = "c_cpts_eli"
        Me.c_cpts_eli.Size = New System.Drawing.Size(75, 25)
        Me.c_cpts_eli.TabIndex = 22
        Me.c_cpts_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_cpts_eli, "Elimina tutte le prove CPT selezionate nell'elenco inferiore (secondario)")
        Me.c_cpts_eli.UseVisualStyleBackColor = True
        '
        'c_cpts_tru
        '
        Me.c_cpts_tru.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cpts_tru.Image = CType(resources.GetObject("c_cpts_tru.Image"), System.Drawing.Image)
        Me.c_cpts_tru.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpts_tru.Location = New System.Drawing.Point(772, 3)
        Me.c_cpts_tru.Name = "c_cpts_tru"
        Me.c_cpts_tru.Size = New System.Drawing.Size(97, 25)
        Me.c_cpts_tru.TabIndex = 20
        Me.c_cpts_tru.Text = "    Trova uguale"
        Me.c_tip.SetToolTip(Me.c_cpts_tru, "Seleziona tutte le prove CPT dell'elenco superiore (principale)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "che sono esatt" & _
        "amente uguali" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ad una delle prove CPT selezionate nell'elenc" & _
        "o inferiore (secondario)")
        Me.c_cpts_tru.UseVisualStyleBackColor = True
        '
        'c_cpts_trn
        '
        Me.c_cpts_trn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cpts_trn.Image = CType(resources.GetObject("c_cpts_trn.Image"), System.Drawing.Image)
        Me.c_cpts_trn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpts_trn.Location = New System.Drawing.Point(675, 3)
        Me.c_cpts_trn.Name = "c_cpts_trn"
        Me.c_cpts_trn.Size = New System.Drawing.Size(91, 25)
        Me.c_cpts_trn.TabIndex = 19
        Me.c_cpts_trn.Text = "    Trova nome"
        Me.c_tip.SetToolTip(Me.c_cpts_trn, "Seleziona tutte le prove CPT dell'elenco superiore (principale)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "che hanno esat" & _
        "tamente lo stesso nome" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di una delle prove CPT selezionate n" & _
        "ell'elenco inferiore (secondario)")
        Me.c_cpts_trn.UseVisualStyleBackColor = True
        '
        'c_cpts_imp
        '
        Me.c_cpts_imp.Image = CType(resources.GetObject("c_cpts_imp.Image"), System.Drawing.Image)
        Me.c_cpts_imp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpts_imp.Location = New System.Drawing.Point(3, 4)
        Me.c_cpts_imp.Name = "c_cpts_imp"
        Me.c_cpts_imp.Size = New System.Drawing.Size(71, 25)
        Me.c_cpts_imp.TabIndex = 16
        Me.c_cpts_imp.Text = "    Importa"
        Me.c_tip.SetToolTip(Me.c_cpts_imp, "Copia le prove CPT selezionate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dall'elenco inferiore (secondario - " & _
        "origine dati)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "all'elenco superiore (principale - destinazione" & _
        ")")
        Me.c_cpts_imp.UseVisualStyleBackColor = True
        '
        'c_spl0
        '
        Me.c_spl0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_spl0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_spl0.Location = New System.Drawing.Point(12, 12)
        Me.c_spl0.Name = "c_spl0"
        Me.c_spl0.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'c_spl0.Panel1
        '
        Me.c_spl0.Panel1.Controls.Add(Me.c_spl1)
        Me.c_spl0.Panel1.Controls.Add(Me.c_panp1)
        Me.c_spl0.Panel1.Controls.Add(Me.c_panp0)
        '
        'c_spl0.Panel2
        '
        Me.c_spl0.Panel2.Controls.Add(Me.c_spl2)
        Me.c_spl0.Panel2.Controls.Add(Me.c_pans1)
        Me.c_spl0.Panel2.Controls.Add(Me.c_pans0)
        Me.c_spl0.Size = New System.Drawing.Size(874, 614)
        Me.c_spl0.SplitterDistance = 377
        Me.c_spl0.TabIndex = 16
        '
        'c_spl1
        '
        Me.c_spl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_spl1.Location = New System.Drawing.Point(10, 0)
        Me.c_spl1.Name = "c_spl1"
        '
        'c_spl1.Panel1
        '
        Me.c_spl1.Panel1.Controls.Add(Me.c_cptp)
        '
        'c_spl1.Panel2
        '
        Me.c_spl1.Panel2.Controls.Add(Me.c_cptp_dati)
        Me.c_spl1.Size = New System.Drawing.Size(862, 343)
        Me.c_spl1.SplitterDistance = 570
        Me.c_spl1.TabIndex = 14
        '
        'c_cptp
        '
        Me.c_cptp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.c_cptp.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.c_colp_nome, Me.c_colp_desc})
        Me.c_cptp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cptp.Location = New System.Drawing.Point(0, 0)
        Me.c_cptp.Name = "c_cptp"
        Me.c_cptp.Size = New System.Drawing.Size(570, 343)
        Me.c_cptp.TabIndex = 13
        '
        'c_colp_nome
        '
        Me.c_colp_nome.HeaderText = "Nome"
        Me.c_colp_nome.Name = "c_colp_nome"
        Me.c_colp_nome.Width = 194
        '
        'c_colp_desc
        '
        Me.c_colp_desc.HeaderText = "Descrizione"
        Me.c_colp_desc.Name = "c_colp_desc"
        Me.c_colp_desc.Width = 450
        '
        'c_cptp_dati
        '
        Me.c_cptp_dati.CtlModalita = MideVan.CtrCtlProvaCpt.Modalita.Modifica
        Me.c_cptp_dati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cptp_dati.Location = New System.Drawing.Point(0, 0)
        Me.c_cptp_dati.Name = "c_cptp_dati"
        Me.c_cptp_dati.Size = New System.Drawing.Size(288, 343)
        Me.c_cptp_dati.TabIndex = 0
        '
        'c_panp1
        '
        Me.c_panp1.Dock = System.Windows.Forms.DockStyle.Left
        Me.c_panp1.Location = New System.Drawing.Point(0, 0)
        Me.c_panp1.Name = "c_panp1"
        Me.c_panp1.Size = New System.Drawing.Size(10, 343)
        Me.c_panp1.TabIndex = 20
        '
        'c_panp0
        '
        Me.c_panp0.Controls.Add(Me.c_cptp_eli)
        Me.c_panp0.Controls.Add(Me.c_cptp_tru)
        Me.c_panp0.Controls.Add(Me.c_cptp_trn)
        Me.c_panp0.Controls.Add(Me.c_cptp_imp)
        Me.c_panp0.Controls.Add(Me.c_cptp_nf)
        Me.c_panp0.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_panp0.Location = New System.Drawing.Point(0, 343)
        Me.c_panp0.Name = "c_panp0"
        Me.c_panp0.Size = New System.Drawing.Size(872, 32)
        Me.c_panp0.TabIndex = 19
        '
        'c_cptp_nf
        '
        Me.c_cptp_nf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cptp_nf.AutoEllipsis = True
        Me.c_cptp_nf.BackColor = System.Drawing.SystemColors.Info
        Me.c_cptp_nf.ForeColor = System.Drawing.SystemColors.InfoText
        Me.c_cptp_nf.Image = CType(resources.GetObject("c_cptp_nf.Image"), System.Drawing.Image)
        Me.c_cptp_nf.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cptp_nf.Location = New System.Drawing.Point(80, 4)
        Me.c_cptp_nf.Name = "c_cptp_nf"
        Me.c_cptp_nf.Size = New System.Drawing.Size(508, 25)
        Me.c_cptp_nf.TabIndex = 14
        Me.c_cptp_nf.Text = "      File principale."
        Me.c_cptp_nf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_spl2
        '
        Me.c_spl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl2.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_spl2.Location = New System.Drawing.Point(10, 32)
        Me.c_spl2.Name = "c_spl2"
        '
        'c_spl2.Panel1
        '
        Me.c_spl2.Panel1.Controls.Add(Me.c_cpts)
        '
        'c_spl2.Panel2
        '
        Me.c_spl2.Panel2.Controls.Add(Me.c_cpts_dati)
        Me.c_spl2.Size = New System.Drawing.Size(862, 199)
        Me.c_spl2.SplitterDistance = 570
        Me.c_spl2.TabIndex = 16
        '
        'c_cpts
        '
        Me.c_cpts.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.c_cpts.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.c_cols_nome, Me.c_cols_desc})
        Me.c_cpts.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cpts.Location = New System.Drawing.Point(0, 0)
        Me.c_cpts.Name = "c_cpts"
        Me.c_cpts.Size = New System.Drawing.Size(570, 199)
        Me.c_cpts.TabIndex = 14
        '
        'c_cols_nome
        '
        Me.c_cols_nome.HeaderText = "Nome"
        Me.c_cols_nome.Name = "c_cols_nome"
        Me.c_cols_nome.Width = 194
        '
        'c_cols_desc
        '
        Me.c_cols_desc.HeaderText = "Descrizione"
        Me.c_cols_desc.Name = "c_cols_desc"
        Me.c_cols_desc.Width = 450
        '
        'c_cpts_dati
        '
        Me.c_cpts_dati.CtlModalita = MideVan.CtrCtlProvaCpt.Modalita.Modifica
        Me.c_cpts_dati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cpts_dati.Location = New System.Drawing.Point(0, 0)
        Me.c_cpts_dati.Name = "c_cpts_dati"
        Me.c_cpts_dati.Size = New System.Drawing.Size(288, 199)
        Me.c_cpts_dati.TabIndex = 0
        '
        'c_pans1
        '
        Me.c_pans1.Dock = System.Windows.Forms.DockStyle.Left
        Me.c_pans1.Location = New System.Drawing.Point(0, 32)
        Me.c_pans1.Name = "c_pans1"
        Me.c_pans1.Size = New System.Drawing.Size(10, 199)
        Me.c_pans1.TabIndex = 21
        '
        'c_pans0
        '
        Me.c_pans0.Controls.Add(Me.c_cpts_eli)
        Me.c_pans0.Controls.Add(Me.c_cpts_tru)
        Me.c_pans0.Controls.Add(Me.c_cpts_trn)
        Me.c_pans0.Controls.Add(Me.c_cpts_imp)
        Me.c_pans0.Controls.Add(Me.c_cpts_nf)
        Me.c_pans0.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_pans0.Location = New System.Drawing.Point(0, 0)
        Me.c_pans0.Name = "c_pans0"
        Me.c_pans0.Size = New System.Drawing.Size(872, 32)
        Me.c_pans0.TabIndex = 18
        '
        'c_cpts_nf
        '
        Me.c_cpts_nf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cpts_nf.AutoEllipsis = True
        Me.c_cpts_nf.BackColor = System.Drawing.SystemColors.Info
        Me.c_cpts_nf.ForeColor = System.Drawing.SystemColors.InfoText
        Me.c_cpts_nf.Image = CType(resources.GetObject("c_cpts_nf.Image"), System.Drawing.Image)
        Me.c_cpts_nf.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpts_nf.Location = New System.Drawing.Point(80, 4)
        Me.c_cpts_nf.Name = "c_cpts_nf"
        Me.c_cpts_nf.Size = New System.Drawing.Size(508, 25)
        Me.c_cpts_nf.TabIndex = 17
        Me.c_cpts_nf.Text = "      File secondario."
        Me.c_cpts_nf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_bss
        '
        '
        'c_bsp
        '
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(811, 632)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 18
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(730, 632)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 17
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'EstFrmCtlProveCptCopia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 667)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.c_spl0)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstFrmCtlProveCptCopia"
        Me.ShowInTaskbar = False
        Me.Text = "Copia Prove CPT"
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel2.ResumeLayout(False)
        Me.c_spl0.ResumeLayout(False)
        Me.c_spl1.Panel1.ResumeLayout(False)
        Me.c_spl1.Panel2.ResumeLayout(False)
        Me.c_spl1.ResumeLayout(False)
        CType(Me.c_cptp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_panp0.ResumeLayout(False)
        Me.c_spl2.Panel1.ResumeLayout(False)
        Me.c_spl2.Panel2.ResumeLayout(False)
        Me.c_spl2.ResumeLayout(False)
        CType(Me.c_cpts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_pans0.ResumeLayout(False)
        CType(Me.c_bss, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_bsp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_bss As System.Windows.Forms.BindingSource
    Friend WithEvents c_bsp As System.Windows.Forms.BindingSource
    Friend WithEvents c_spl0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_spl1 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_cptp As System.Windows.Forms.DataGridView
    Friend WithEvents c_colp_nome As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_colp_desc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_panp1 As System.Windows.Forms.Panel
    Friend WithEvents c_panp0 As System.Windows.Forms.Panel
    Friend WithEvents c_cptp_eli As System.Windows.Forms.Button
    Friend WithEvents c_cptp_tru As System.Windows.Forms.Button
    Friend WithEvents c_cptp_trn As System.Windows.Forms.Button
    Friend WithEvents c_cptp_imp As System.Windows.Forms.Button
    Friend WithEvents c_cptp_nf As System.Windows.Forms.Label
    Friend WithEvents c_spl2 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_cpts As System.Windows.Forms.DataGridView
    Friend WithEvents c_cols_nome As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_cols_desc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_pans1 As System.Windows.Forms.Panel
    Friend WithEvents c_pans0 As System.Windows.Forms.Panel
    Friend WithEvents c_cpts_eli As System.Windows.Forms.Button
    Friend WithEvents c_cpts_tru As System.Windows.Forms.Button
    Friend WithEvents c_cpts_trn As System.Windows.Forms.Button
    Friend WithEvents c_cpts_imp As System.Windows.Forms.Button
    Friend WithEvents c_cpts_nf As System.Windows.Forms.Label
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_cptp_dati As MideVan.CtrCtlProvaCpt
    Friend WithEvents c_cpts_dati As MideVan.CtrCtlProvaCpt
End Class
