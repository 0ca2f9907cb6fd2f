<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrCtlStratigrafie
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrCtlStratigrafie))
        Me.c_spl0 = New System.Windows.Forms.SplitContainer()
        Me.c_str_sbaz = New MideVan.CtrNumero()
        Me.c_str_sba = New System.Windows.Forms.Button()
        Me.c_str_pre = New System.Windows.Forms.CheckBox()
        Me.c_str_dup = New System.Windows.Forms.Button()
        Me.c_bt_wnd_ve = New System.Windows.Forms.Button()
        Me.c_bt_wnd_or = New System.Windows.Forms.Button()
        Me.c_str_eli = New System.Windows.Forms.Button()
        Me.c_str_agg = New System.Windows.Forms.Button()
        Me.c_str_svu = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_gri = New System.Windows.Forms.DataGridView()
        Me.c_col_nome = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_col_desc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.c_str = New MideVan.CtrCtlStratigrafia()
        Me.c_bs = New System.Windows.Forms.BindingSource(Me.components)
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        CType(Me.c_gri, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_bs, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_spl0
        '
        Me.c_spl0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl0.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_spl0.Location = New System.Drawing.Point(0, 0)
        Me.c_spl0.Name = "c_spl0"
        '
        'c_spl0.Panel1
        '
        Me.c_spl0.Panel1.Controls.Add(Me.c_str_sbaz)
        Me.c_spl0.Panel1.Controls.Add(Me.c_str_sba)
        Me.c_spl0.Panel1.Controls.Add(Me.c_str_pre)
        Me.c_spl0.Panel1.Controls.Add(Me.c_str_dup)
        Me.c_spl0.Panel1.Controls.Add(Me.c_bt_wnd_ve)
        Me.c_spl0.Panel1.Controls.Add(Me.c_bt_wnd_or)
        Me.c_spl0.Panel1.Controls.Add(Me.c_str_eli)
        Me.c_spl0.Panel1.Controls.Add(Me.c_str_agg)
        Me.c_spl0.Panel1.Controls.Add(Me.c_str_svu)
        Me.c_spl0.Panel1.Controls.Add(Me.Label1)
        Me.c_spl0.Panel1.Controls.Add(Me.c_gri)
        '
        'c_spl0.Panel2
        '
        Me.c_spl0.Panel2.Controls.Add(Me.c_str)
        Me.c_spl0.Size = New System.Drawing.Size(810, 601)
        Me.c_spl0.SplitterDistance = 243
        Me.c_spl0.TabIndex = 0
        '
        'c_str_sbaz
        '
        Me.c_str_sbaz.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_sbaz.Location = New System.Drawing.Point(165, 554)
        Me.c_str_sbaz.Name = "c_str_sbaz"
        Me.c_str_sbaz.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Lineare, 1.0R)
        Me.c_str_sbaz.NumOpzioni = New MideVan.UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, 0)
        Me.c_str_sbaz.Size = New System.Drawing.Size(75, 20)
        Me.c_str_sbaz.TabIndex = 20
        '
        'c_str_sba
        '
        Me.c_str_sba.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_sba.Image = CType(resources.GetObject("c_str_sba.Image"), System.Drawing.Image)
        Me.c_str_sba.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_sba.Location = New System.Drawing.Point(84, 552)
        Me.c_str_sba.Name = "c_str_sba"
        Me.c_str_sba.Size = New System.Drawing.Size(75, 23)
        Me.c_str_sba.TabIndex = 19
        Me.c_str_sba.Text = "    Sbanca"
        Me.c_str_sba.UseVisualStyleBackColor = True
        '
        'c_str_pre
        '
        Me.c_str_pre.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_pre.AutoSize = True
        Me.c_str_pre.Location = New System.Drawing.Point(3, 581)
        Me.c_str_pre.Name = "c_str_pre"
        Me.c_str_pre.Size = New System.Drawing.Size(128, 17)
        Me.c_str_pre.TabIndex = 18
        Me.c_str_pre.Text = "Stratigrafia predefinita"
        Me.c_str_pre.UseVisualStyleBackColor = True
        '
        'c_str_dup
        '
        Me.c_str_dup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_dup.Image = CType(resources.GetObject("c_str_dup.Image"), System.Drawing.Image)
        Me.c_str_dup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_dup.Location = New System.Drawing.Point(3, 552)
        Me.c_str_dup.Name = "c_str_dup"
        Me.c_str_dup.Size = New System.Drawing.Size(75, 23)
        Me.c_str_dup.TabIndex = 17
        Me.c_str_dup.Text = "    Duplica"
        Me.c_str_dup.UseVisualStyleBackColor = True
        '
        'c_bt_wnd_ve
        '
        Me.c_bt_wnd_ve.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_wnd_ve.Enabled = False
        Me.c_bt_wnd_ve.Image = CType(resources.GetObject("c_bt_wnd_ve.Image"), System.Drawing.Image)
        Me.c_bt_wnd_ve.Location = New System.Drawing.Point(217, 0)
        Me.c_bt_wnd_ve.Name = "c_bt_wnd_ve"
        Me.c_bt_wnd_ve.Size = New System.Drawing.Size(23, 23)
        Me.c_bt_wnd_ve.TabIndex = 16
        Me.c_bt_wnd_ve.UseVisualStyleBackColor = True
        '
        'c_bt_wnd_or
        '
        Me.c_bt_wnd_or.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_wnd_or.Image = CType(resources.GetObject("c_bt_wnd_or.Image"), System.Drawing.Image)
        Me.c_bt_wnd_or.Location = New System.Drawing.Point(188, 0)
        Me.c_bt_wnd_or.Name = "c_bt_wnd_or"
        Me.c_bt_wnd_or.Size = New System.Drawing.Size(23, 23)
        Me.c_bt_wnd_or.TabIndex = 15
        Me.c_bt_wnd_or.UseVisualStyleBackColor = True
        '
        'c_str_eli
        '
        Me.c_str_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_eli.Image = CType(resources.GetObject("c_str_eli.Image"), System.Drawing.Image)
        Me.c_str_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_eli.Location = New System.Drawing.Point(84, 523)
        Me.c_str_eli.Name = "c_str_eli"
        Me.c_str_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_str_eli.TabIndex = 13
        Me.c_str_eli.Text = "    Elimina"
        Me.c_str_eli.UseVisualStyleBackColor = True
        '
        'c_str_agg
        '
        Me.c_str_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_agg.Image = CType(resources.GetObject("c_str_agg.Image"), System.Drawing.Image)
        Me.c_str_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_agg.Location = New System.Drawing.Point(3, 523)
        Me.c_str_agg.Name = "c_str_agg"
        Me.c_str_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_str_agg.TabIndex = 12
        Me.c_str_agg.Text = "    Aggiungi"
        Me.c_str_agg.UseVisualStyleBackColor = True
        '
        'c_str_svu
        '
        Me.c_str_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_str_svu.Image = CType(resources.GetObject("c_str_svu.Image"), System.Drawing.Image)
        Me.c_str_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_svu.Location = New System.Drawing.Point(165, 523)
        Me.c_str_svu.Name = "c_str_svu"
        Me.c_str_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_str_svu.TabIndex = 14
        Me.c_str_svu.Text = "    Svuota"
        Me.c_str_svu.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(4, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(143, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "        Elenco delle stratigrafie:"
        '
        'c_gri
        '
        Me.c_gri.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gri.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.c_gri.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.c_col_nome, Me.c_col_desc})
        Me.c_gri.Location = New System.Drawing.Point(3, 23)
        Me.c_gri.Name = "c_gri"
        Me.c_gri.Size = New System.Drawing.Size(237, 494)
        Me.c_gri.TabIndex = 4
        '
        'c_col_nome
        '
        Me.c_col_nome.HeaderText = "Nome"
        Me.c_col_nome.Name = "c_col_nome"
        Me.c_col_nome.Width = 194
        '
        'c_col_desc
        '
        Me.c_col_desc.HeaderText = "Descrizione"
        Me.c_col_desc.Name = "c_col_desc"
        Me.c_col_desc.Visible = False
        Me.c_col_desc.Width = 450
        '
        'c_str
        '
        Me.c_str.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_str.Location = New System.Drawing.Point(0, 0)
        Me.c_str.Name = "c_str"
        Me.c_str.Size = New System.Drawing.Size(563, 601)
        Me.c_str.TabIndex = 0
        '
        'CtrCtlStratigrafie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_spl0)
        Me.Name = "CtrCtlStratigrafie"
        Me.Size = New System.Drawing.Size(810, 601)
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel1.PerformLayout()
        Me.c_spl0.Panel2.ResumeLayout(False)
        Me.c_spl0.ResumeLayout(False)
        CType(Me.c_gri, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_bs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_spl0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_str As MideVan.CtrCtlStratigrafia
    Friend WithEvents c_gri As System.Windows.Forms.DataGridView
    Friend WithEvents c_bs As System.Windows.Forms.BindingSource
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_str_eli As System.Windows.Forms.Button
    Friend WithEvents c_str_agg As System.Windows.Forms.Button
    Friend WithEvents c_str_svu As System.Windows.Forms.Button
    Friend WithEvents c_bt_wnd_or As System.Windows.Forms.Button
    Friend WithEvents c_bt_wnd_ve As System.Windows.Forms.Button
    Friend WithEvents c_str_dup As System.Windows.Forms.Button
    Friend WithEvents c_str_pre As System.Windows.Forms.CheckBox
    Friend WithEvents c_col_nome As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_col_desc As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents c_str_sba As System.Windows.Forms.Button
    Friend WithEvents c_str_sbaz As MideVan.CtrNumero

End Class
