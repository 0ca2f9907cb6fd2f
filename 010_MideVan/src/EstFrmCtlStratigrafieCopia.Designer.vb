<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstFrmCtlStratigrafieCopia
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstFrmCtlStratigrafieCopia))
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_strp_dati = New MideVan.CtrCtlStratigrafia()
        Me.c_strp = New System.Windows.Forms.DataGridView()
        Me.c_colp_nome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_colp_desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_spl1 = New System.Windows.Forms.SplitContainer()
        Me.c_panp0 = New System.Windows.Forms.Panel()
        Me.c_strp_tru = New System.Windows.Forms.Button()
        Me.c_strp_trn = New System.Windows.Forms.Button()
        Me.c_strp_imp = New System.Windows.Forms.Button()
        Me.c_strp_nf = New System.Windows.Forms.Label()
        Me.c_spl0 = New System.Windows.Forms.SplitContainer()
        Me.c_panp1 = New System.Windows.Forms.Panel()
        Me.c_spl2 = New System.Windows.Forms.SplitContainer()
        Me.c_strs = New System.Windows.Forms.DataGridView()
        Me.c_cols_nome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_cols_desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_strs_dati = New MideVan.CtrCtlStratigrafia()
        Me.c_pans1 = New System.Windows.Forms.Panel()
        Me.c_pans0 = New System.Windows.Forms.Panel()
        Me.c_strs_tru = New System.Windows.Forms.Button()
        Me.c_strs_trn = New System.Windows.Forms.Button()
        Me.c_strs_imp = New System.Windows.Forms.Button()
        Me.c_strs_nf = New System.Windows.Forms.Label()
        Me.c_bsp = New System.Windows.Forms.BindingSource(Me.components)
        Me.c_bss = New System.Windows.Forms.BindingSource(Me.components)
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_strp_eli = New System.Windows.Forms.Button()
        Me.c_strs_eli = New System.Windows.Forms.Button()
        CType(Me.c_strp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl1.Panel1.SuspendLayout()
        Me.c_spl1.Panel2.SuspendLayout()
        Me.c_spl1.SuspendLayout()
        Me.c_panp0.SuspendLayout()
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        Me.c_spl2.Panel1.SuspendLayout()
        Me.c_spl2.Panel2.SuspendLayout()
        Me.c_spl2.SuspendLayout()
        CType(Me.c_strs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_pans0.SuspendLayout()
        CType(Me.c_bsp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_bss, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(811, 632)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 11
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
        Me.c_bt_ok.TabIndex = 10
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_strp_dati
        '
        Me.c_strp_dati.CtlModalita = MideVan.CtrCtlStratigrafia.Modalita.Modifica
        Me.c_strp_dati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_strp_dati.Location = New System.Drawing.Point(0, 0)
        Me.c_strp_dati.Name = "c_strp_dati"
        Me.c_strp_dati.Size = New System.Drawing.Size(288, 343)
        Me.c_strp_dati.TabIndex = 12
        '
        'c_strp
        '
        Me.c_strp.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.c_strp.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.c_colp_nome, Me.c_colp_desc})
        Me.c_strp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_strp.Location = New System.Drawing.Point(0, 0)
        Me.c_strp.Name = "c_strp"
        Me.c_strp.Size = New System.Drawing.Size(570, 343)
        Me.c_strp.TabIndex = 13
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
        'c_spl1
        '
        Me.c_spl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_spl1.Location = New System.Drawing.Point(10, 0)
        Me.c_spl1.Name = "c_spl1"
        '
        'c_spl1.Panel1
        '
        Me.c_spl1.Panel1.Controls.Add(Me.c_strp)
        '
        'c_spl1.Panel2
        '
        Me.c_spl1.Panel2.Controls.Add(Me.c_strp_dati)
        Me.c_spl1.Size = New System.Drawing.Size(862, 343)
        Me.c_spl1.SplitterDistance = 570
        Me.c_spl1.TabIndex = 14
        '
        'c_panp0
        '
        Me.c_panp0.Controls.Add(Me.c_strp_eli)
        Me.c_panp0.Controls.Add(Me.c_strp_tru)
        Me.c_panp0.Controls.Add(Me.c_strp_trn)
        Me.c_panp0.Controls.Add(Me.c_strp_imp)
        Me.c_panp0.Controls.Add(Me.c_strp_nf)
        Me.c_panp0.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_panp0.Location = New System.Drawing.Point(0, 343)
        Me.c_panp0.Name = "c_panp0"
        Me.c_panp0.Size = New System.Drawing.Size(872, 32)
        Me.c_panp0.TabIndex = 19
        '
        'c_strp_tru
        '
        Me.c_strp_tru.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_strp_tru.Image = CType(resources.GetObject("c_strp_tru.Image"), System.Drawing.Image)
        Me.c_strp_tru.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strp_tru.Location = New System.Drawing.Point(772, 4)
        Me.c_strp_tru.Name = "c_strp_tru"
        Me.c_strp_tru.Size = New System.Drawing.Size(97, 25)
        Me.c_strp_tru.TabIndex = 18
        Me.c_strp_tru.Text = "    Trova uguale"
        Me.c_tip.SetToolTip(Me.c_strp_tru, "Seleziona tutte le stratigrafie dell'elenco inferiore (secondario)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "che sono esattamente u" & _
        "guali" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ad una delle stratigrafie selezionate nell'elenco superiore (principale)")
        Me.c_strp_tru.UseVisualStyleBackColor = True
        '
        'c_strp_trn
        '
        Me.c_strp_trn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_strp_trn.Image = CType(resources.GetObject("c_strp_trn.Image"), System.Drawing.Image)
        Me.c_strp_trn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strp_trn.Location = New System.Drawing.Point(675, 4)
        Me.c_strp_trn.Name = "c_strp_trn"
        Me.c_strp_trn.Size = New System.Drawing.Size(91, 25)
        Me.c_strp_trn.TabIndex = 17
        Me.c_strp_trn.Text = "    Trova nome"
        Me.c_tip.SetToolTip(Me.c_strp_trn, "Seleziona tutte le stratigrafie dell'elenco inferiore (secondario)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "che hanno esattamente lo s" & _
        "tesso nome" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di una delle stratigrafie selezionate nell'elenco superiore (principale)")
        Me.c_strp_trn.UseVisualStyleBackColor = True
        '
        'c_strp_imp
        '
        Me.c_strp_imp.Image = CType(resources.GetObject("c_strp_imp.Image"), System.Drawing.Image)
        Me.c_strp_imp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strp_imp.Location = New System.Drawing.Point(3, 4)
        Me.c_strp_imp.Name = "c_strp_imp"
        Me.c_strp_imp.Size = New System.Drawing.Size(71, 25)
        Me.c_strp_imp.TabIndex = 16
        Me.c_strp_imp.Text = "    Importa"
        Me.c_tip.SetToolTip(Me.c_strp_imp, "Copia le stratigrafie selezionate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dall'elenco superiore (principale - " & _
        "origine dati)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "all'elenco inferiore (secondario - destinazione)")
        Me.c_strp_imp.UseVisualStyleBackColor = True
        '
        'c_strp_nf
        '
        Me.c_strp_nf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_strp_nf.AutoEllipsis = True
        Me.c_strp_nf.BackColor = System.Drawing.SystemColors.Info
        Me.c_strp_nf.ForeColor = System.Drawing.SystemColors.InfoText
        Me.c_strp_nf.Image = CType(resources.GetObject("c_strp_nf.Image"), System.Drawing.Image)
        Me.c_strp_nf.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strp_nf.Location = New System.Drawing.Point(80, 4)
        Me.c_strp_nf.Name = "c_strp_nf"
        Me.c_strp_nf.Size = New System.Drawing.Size(508, 25)
        Me.c_strp_nf.TabIndex = 14
        Me.c_strp_nf.Text = "      File principale."
        Me.c_strp_nf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        Me.c_spl0.TabIndex = 15
        '
        'c_panp1
        '
        Me.c_panp1.Dock = System.Windows.Forms.DockStyle.Left
        Me.c_panp1.Location = New System.Drawing.Point(0, 0)
        Me.c_panp1.Name = "c_panp1"
        Me.c_panp1.Size = New System.Drawing.Size(10, 343)
        Me.c_panp1.TabIndex = 20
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
        Me.c_spl2.Panel1.Controls.Add(Me.c_strs)
        '
        'c_spl2.Panel2
        '
        Me.c_spl2.Panel2.Controls.Add(Me.c_strs_dati)
        Me.c_spl2.Size = New System.Drawing.Size(862, 199)
        Me.c_spl2.SplitterDistance = 570
        Me.c_spl2.TabIndex = 16
        '
        'c_strs
        '
        Me.c_strs.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.c_strs.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.c_cols_nome, Me.c_cols_desc})
        Me.c_strs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_strs.Location = New System.Drawing.Point(0, 0)
        Me.c_strs.Name = "c_strs"
        Me.c_strs.Size = New System.Drawing.Size(570, 199)
        Me.c_strs.TabIndex = 14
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
        'c_strs_dati
        '
        Me.c_strs_dati.CtlModalita = MideVan.CtrCtlStratigrafia.Modalita.Modifica
        Me.c_strs_dati.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_strs_dati.Location = New System.Drawing.Point(0, 0)
        Me.c_strs_dati.Name = "c_strs_dati"
        Me.c_strs_dati.Size = New System.Drawing.Size(288, 199)
        Me.c_strs_dati.TabIndex = 13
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
        Me.c_pans0.Controls.Add(Me.c_strs_eli)
        Me.c_pans0.Controls.Add(Me.c_strs_tru)
        Me.c_pans0.Controls.Add(Me.c_strs_trn)
        Me.c_pans0.Controls.Add(Me.c_strs_imp)
        Me.c_pans0.Controls.Add(Me.c_strs_nf)
        Me.c_pans0.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_pans0.Location = New System.Drawing.Point(0, 0)
        Me.c_pans0.Name = "c_pans0"
        Me.c_pans0.Size = New System.Drawing.Size(872, 32)
        Me.c_pans0.TabIndex = 18
        '
        'c_strs_tru
        '
        Me.c_strs_tru.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_strs_tru.Image = CType(resources.GetObject("c_strs_tru.Image"), System.Drawing.Image)
        Me.c_strs_tru.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strs_tru.Location = New System.Drawing.Point(772, 3)
        Me.c_strs_tru.Name = "c_strs_tru"
        Me.c_strs_tru.Size = New System.Drawing.Size(97, 25)
        Me.c_strs_tru.TabIndex = 20
        Me.c_strs_tru.Text = "    Trova uguale"
        Me.c_tip.SetToolTip(Me.c_strs_tru, "Seleziona tutte le stratigrafie dell'elenco superiore (principale)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "che sono esattamente uguali" & _
        Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "ad una delle stratigrafie selezionate nell'elenco inferiore (secondario)")
        Me.c_strs_tru.UseVisualStyleBackColor = True
        '
        'c_strs_trn
        '
        Me.c_strs_trn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_strs_trn.Image = CType(resources.GetObject("c_strs_trn.Image"), System.Drawing.Image)
        Me.c_strs_trn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strs_trn.Location = New System.Drawing.Point(675, 3)
        Me.c_strs_trn.Name = "c_strs_trn"
        Me.c_strs_trn.Size = New System.Drawing.Size(91, 25)
        Me.c_strs_trn.TabIndex = 19
        Me.c_strs_trn.Text = "    Trova nome"
        Me.c_tip.SetToolTip(Me.c_strs_trn, "Seleziona tutte le stratigrafie dell'elenco superiore (principale)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "che hanno esattamente lo stess" & _
        "o nome" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di una delle stratigrafie selezionate nell'elenco inferiore (secondario)")
        Me.c_strs_trn.UseVisualStyleBackColor = True
        '
        'c_strs_imp
        '
        Me.c_strs_imp.Image = CType(resources.GetObject("c_strs_imp.Image"), System.Drawing.Image)
        Me.c_strs_imp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strs_imp.Location = New System.Drawing.Point(3, 4)
        Me.c_strs_imp.Name = "c_strs_imp"
        Me.c_strs_imp.Size = New System.Drawing.Size(71, 25)
        Me.c_strs_imp.TabIndex = 16
        Me.c_strs_imp.Text = "    Importa"
        Me.c_tip.SetToolTip(Me.c_strs_imp, "Copia le stratigrafie selezionate" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "dall'elenco inferiore (secondario - o" & _
        "rigine dati)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "all'elenco superiore (principale - destinazione)")
        Me.c_strs_imp.UseVisualStyleBackColor = True
        '
        'c_strs_nf
        '
        Me.c_strs_nf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_strs_nf.AutoEllipsis = True
        Me.c_strs_nf.BackColor = System.Drawing.SystemColors.Info
        Me.c_strs_nf.ForeColor = System.Drawing.SystemColors.InfoText
        Me.c_strs_nf.Image = CType(resources.GetObject("c_strs_nf.Image"), System.Drawing.Image)
        Me.c_strs_nf.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strs_nf.Location = New System.Drawing.Point(80, 4)
        Me.c_strs_nf.Name = "c_strs_nf"
        Me.c_strs_nf.Size = New System.Drawing.Size(508, 25)
        Me.c_strs_nf.TabIndex = 17
        Me.c_strs_nf.Text = "      File secondario."
        Me.c_strs_nf.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_strp_eli
        '
        Me.c_strp_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_strp_eli.Image = CType(resources.GetObject("c_strp_eli.Image"), System.Drawing.Image)
        Me.c_strp_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strp_eli.Location = New System.Drawing.Point(594, 3)
        Me.c_strp_eli.Name = "c_strp_eli"
        Me.c_strp_eli.Size = New System.Drawing.Size(75, 25)
        Me.c_strp_eli.TabIndex = 21
        Me.c_strp_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_strp_eli, "Elimina tutte le stratigrafie selezionate nell'elenco superiore (principale)")
        Me.c_strp_eli.UseVisualStyleBackColor = True
        '
        'c_strs_eli
        '
        Me.c_strs_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_strs_eli.Image = CType(resources.GetObject("c_strs_eli.Image"), System.Drawing.Image)
        Me.c_strs_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_strs_eli.Location = New System.Drawing.Point(594, 3)
        Me.c_strs_eli.Name = "c_strs_eli"
        Me.c_strs_eli.Size = New System.Drawing.Size(75, 25)
        Me.c_strs_eli.TabIndex = 22
        Me.c_strs_eli.Text = "    Elimina"
        Me.c_tip.SetToolTip(Me.c_strs_eli, "Elimina tutte le stratigrafie selezionate nell'elenco inferiore (secondario)")
        Me.c_strs_eli.UseVisualStyleBackColor = True
        '
        'EstFrmCtlStratigrafieCopia
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(898, 667)
        Me.Controls.Add(Me.c_spl0)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstFrmCtlStratigrafieCopia"
        Me.ShowInTaskbar = False
        Me.Text = "Copia Stratigrafie"
        CType(Me.c_strp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl1.Panel1.ResumeLayout(False)
        Me.c_spl1.Panel2.ResumeLayout(False)
        Me.c_spl1.ResumeLayout(False)
        Me.c_panp0.ResumeLayout(False)
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel2.ResumeLayout(False)
        Me.c_spl0.ResumeLayout(False)
        Me.c_spl2.Panel1.ResumeLayout(False)
        Me.c_spl2.Panel2.ResumeLayout(False)
        Me.c_spl2.ResumeLayout(False)
        CType(Me.c_strs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_pans0.ResumeLayout(False)
        CType(Me.c_bsp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_bss, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_strp_dati As MideVan.CtrCtlStratigrafia
    Friend WithEvents c_strp As System.Windows.Forms.DataGridView
    Friend WithEvents c_spl1 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_spl0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_strs As System.Windows.Forms.DataGridView
    Friend WithEvents c_strp_imp As System.Windows.Forms.Button
    Friend WithEvents c_strs_nf As System.Windows.Forms.Label
    Friend WithEvents c_cols_nome As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_cols_desc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_colp_nome As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_colp_desc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_bsp As System.Windows.Forms.BindingSource
    Friend WithEvents c_bss As System.Windows.Forms.BindingSource
    Friend WithEvents c_strp_nf As System.Windows.Forms.Label
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_spl2 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_pans0 As System.Windows.Forms.Panel
    Friend WithEvents c_strs_dati As MideVan.CtrCtlStratigrafia
    Friend WithEvents c_panp0 As System.Windows.Forms.Panel
    Friend WithEvents c_strs_imp As System.Windows.Forms.Button
    Friend WithEvents c_panp1 As System.Windows.Forms.Panel
    Friend WithEvents c_pans1 As System.Windows.Forms.Panel
    Friend WithEvents c_strp_trn As System.Windows.Forms.Button
    Friend WithEvents c_strp_tru As System.Windows.Forms.Button
    Friend WithEvents c_strs_tru As System.Windows.Forms.Button
    Friend WithEvents c_strs_trn As System.Windows.Forms.Button
    Friend WithEvents c_strp_eli As System.Windows.Forms.Button
    Friend WithEvents c_strs_eli As System.Windows.Forms.Button

End Class
