<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgCatalogoCavi
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgCatalogoCavi))
        Me.c_trf_eliult = New System.Windows.Forms.Button()
        Me.c_trf_elitut = New System.Windows.Forms.Button()
        Me.c_trf_eli = New System.Windows.Forms.Button()
        Me.c_trf_agg = New System.Windows.Forms.Button()
        Me.c_trf = New MideVan.CtrGriStringhe()
        Me.c_trf_dup = New System.Windows.Forms.Button()
        Me.c_bt_canc = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_salcus = New System.Windows.Forms.CheckBox()
        Me.c_trf_rei = New System.Windows.Forms.Button()
        Me.c_txt = New System.Windows.Forms.TextBox()
        Me.c_sbtb = New System.Windows.Forms.CheckBox()
        Me.c_oc_nome = New System.Windows.Forms.Button()
        Me.c_od_nome = New System.Windows.Forms.Button()
        Me.c_od_dn = New System.Windows.Forms.Button()
        Me.c_oc_dn = New System.Windows.Forms.Button()
        Me.c_od_dataus = New System.Windows.Forms.Button()
        Me.c_oc_dataus = New System.Windows.Forms.Button()
        Me.c_od_nums = New System.Windows.Forms.Button()
        Me.c_oc_nums = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'c_trf_eliult
        '
        Me.c_trf_eliult.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_trf_eliult.Enabled = False
        Me.c_trf_eliult.Image = CType(resources.GetObject("c_trf_eliult.Image"), System.Drawing.Image)
        Me.c_trf_eliult.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_trf_eliult.Location = New System.Drawing.Point(301, 345)
        Me.c_trf_eliult.Name = "c_trf_eliult"
        Me.c_trf_eliult.Size = New System.Drawing.Size(85, 23)
        Me.c_trf_eliult.TabIndex = 11
        Me.c_trf_eliult.Text = "    Ultimo"
        Me.c_trf_eliult.UseVisualStyleBackColor = True
        '
        'c_trf_elitut
        '
        Me.c_trf_elitut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_trf_elitut.Enabled = False
        Me.c_trf_elitut.Image = CType(resources.GetObject("c_trf_elitut.Image"), System.Drawing.Image)
        Me.c_trf_elitut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_trf_elitut.Location = New System.Drawing.Point(393, 345)
        Me.c_trf_elitut.Name = "c_trf_elitut"
        Me.c_trf_elitut.Size = New System.Drawing.Size(85, 23)
        Me.c_trf_elitut.TabIndex = 10
        Me.c_trf_elitut.Text = "    Tutti"
        Me.c_trf_elitut.UseVisualStyleBackColor = True
        '
        'c_trf_eli
        '
        Me.c_trf_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_trf_eli.Enabled = False
        Me.c_trf_eli.Image = CType(resources.GetObject("c_trf_eli.Image"), System.Drawing.Image)
        Me.c_trf_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_trf_eli.Location = New System.Drawing.Point(210, 345)
        Me.c_trf_eli.Name = "c_trf_eli"
        Me.c_trf_eli.Size = New System.Drawing.Size(85, 23)
        Me.c_trf_eli.TabIndex = 9
        Me.c_trf_eli.Text = "    Elimina"
        Me.c_trf_eli.UseVisualStyleBackColor = True
        '
        'c_trf_agg
        '
        Me.c_trf_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_trf_agg.Enabled = False
        Me.c_trf_agg.Image = CType(resources.GetObject("c_trf_agg.Image"), System.Drawing.Image)
        Me.c_trf_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_trf_agg.Location = New System.Drawing.Point(28, 345)
        Me.c_trf_agg.Name = "c_trf_agg"
        Me.c_trf_agg.Size = New System.Drawing.Size(85, 23)
        Me.c_trf_agg.TabIndex = 8
        Me.c_trf_agg.Text = "    Aggiungi"
        Me.c_trf_agg.UseVisualStyleBackColor = True
        '
        'c_trf
        '
        Me.c_trf.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_trf.AutoScroll = True
        Me.c_trf.AutoScrollMinSize = New System.Drawing.Size(531, 21)
        Me.c_trf.BackColor = System.Drawing.SystemColors.Window
        Me.c_trf.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_trf.GriBloccaIntestazione = True
        Me.c_trf.GriSegnala = MideVan.CtrGriStringhe.TabTipoSegnalazione.SuSingolaModifica
        Me.c_trf.GriSolaLettura = True
        Me.c_trf.GriTitoloColLar = 30
        Me.c_trf.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Nome", "Nome della tipologia di trefolo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 150, 150, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)))
        Me.c_trf.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Dn", "Diametro nominale", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, -1)))
        Me.c_trf.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("An", "Area nominale", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Superficie, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, -1)))
        Me.c_trf.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Dc", "Diametro di calcolo (da area nominale)", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, True, False, False, MideVan.CtrGriStringhe.TabTipoDato.Numero, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, -1)))
        Me.c_trf.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Note", "Note della tipologia di trefolo", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 150, 150, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Stringa, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)))
        Me.c_trf.GriTitoloColonne.Add(New MideVan.CtrGriStringhe.TabColonna("Colore", "Colore corrispondente", System.Drawing.SystemColors.ControlText, System.Drawing.SystemColors.Control, 50, 50, False, False, False, MideVan.CtrGriStringhe.TabTipoDato.Colore, New String(-1) {}, New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R), 0, New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)))
        Me.c_trf.Location = New System.Drawing.Point(12, 12)
        Me.c_trf.Name = "c_trf"
        Me.c_trf.Size = New System.Drawing.Size(572, 327)
        Me.c_trf.TabIndex = 7
        '
        'c_trf_dup
        '
        Me.c_trf_dup.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_trf_dup.Enabled = False
        Me.c_trf_dup.Image = CType(resources.GetObject("c_trf_dup.Image"), System.Drawing.Image)
        Me.c_trf_dup.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_trf_dup.Location = New System.Drawing.Point(119, 345)
        Me.c_trf_dup.Name = "c_trf_dup"
        Me.c_trf_dup.Size = New System.Drawing.Size(85, 23)
        Me.c_trf_dup.TabIndex = 12
        Me.c_trf_dup.Text = "    Duplica"
        Me.c_trf_dup.UseVisualStyleBackColor = True
        '
        'c_bt_canc
        '
        Me.c_bt_canc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_canc.Image = CType(resources.GetObject("c_bt_canc.Image"), System.Drawing.Image)
        Me.c_bt_canc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_canc.Location = New System.Drawing.Point(509, 474)
        Me.c_bt_canc.Name = "c_bt_canc"
        Me.c_bt_canc.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_canc.TabIndex = 14
        Me.c_bt_canc.Text = "    Annulla"
        Me.c_bt_canc.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(428, 474)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 13
        Me.c_bt_ok.Text = "OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_salcus
        '
        Me.c_salcus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_salcus.AutoSize = True
        Me.c_salcus.Checked = True
        Me.c_salcus.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_salcus.Location = New System.Drawing.Point(12, 480)
        Me.c_salcus.Name = "c_salcus"
        Me.c_salcus.Size = New System.Drawing.Size(179, 17)
        Me.c_salcus.TabIndex = 15
        Me.c_salcus.Text = "Salva in custom premendo ""OK"""
        Me.c_salcus.UseVisualStyleBackColor = True
        '
        'c_trf_rei
        '
        Me.c_trf_rei.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_trf_rei.Enabled = False
        Me.c_trf_rei.Image = CType(resources.GetObject("c_trf_rei.Image"), System.Drawing.Image)
        Me.c_trf_rei.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_trf_rei.Location = New System.Drawing.Point(484, 345)
        Me.c_trf_rei.Name = "c_trf_rei"
        Me.c_trf_rei.Size = New System.Drawing.Size(85, 23)
        Me.c_trf_rei.TabIndex = 16
        Me.c_trf_rei.Text = "    Reset"
        Me.c_trf_rei.UseVisualStyleBackColor = True
        '
        'c_txt
        '
        Me.c_txt.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_txt.Location = New System.Drawing.Point(12, 403)
        Me.c_txt.Multiline = True
        Me.c_txt.Name = "c_txt"
        Me.c_txt.ReadOnly = True
        Me.c_txt.Size = New System.Drawing.Size(560, 48)
        Me.c_txt.TabIndex = 17
        '
        'c_sbtb
        '
        Me.c_sbtb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_sbtb.AutoSize = True
        Me.c_sbtb.Location = New System.Drawing.Point(12, 457)
        Me.c_sbtb.Name = "c_sbtb"
        Me.c_sbtb.Size = New System.Drawing.Size(99, 17)
        Me.c_sbtb.TabIndex = 18
        Me.c_sbtb.Text = "Sblocca tabella"
        Me.c_sbtb.UseVisualStyleBackColor = True
        '
        'c_oc_nome
        '
        Me.c_oc_nome.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_oc_nome.Image = CType(resources.GetObject("c_oc_nome.Image"), System.Drawing.Image)
        Me.c_oc_nome.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_oc_nome.Location = New System.Drawing.Point(12, 374)
        Me.c_oc_nome.Name = "c_oc_nome"
        Me.c_oc_nome.Size = New System.Drawing.Size(60, 23)
        Me.c_oc_nome.TabIndex = 19
        Me.c_oc_nome.Text = "    Nome"
        Me.c_oc_nome.UseVisualStyleBackColor = True
        '
        'c_od_nome
        '
        Me.c_od_nome.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_od_nome.Image = CType(resources.GetObject("c_od_nome.Image"), System.Drawing.Image)
        Me.c_od_nome.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_od_nome.Location = New System.Drawing.Point(78, 374)
        Me.c_od_nome.Name = "c_od_nome"
        Me.c_od_nome.Size = New System.Drawing.Size(60, 23)
        Me.c_od_nome.TabIndex = 20
        Me.c_od_nome.Text = "    Nome"
        Me.c_od_nome.UseVisualStyleBackColor = True
        '
        'c_od_dn
        '
        Me.c_od_dn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_od_dn.Image = CType(resources.GetObject("c_od_dn.Image"), System.Drawing.Image)
        Me.c_od_dn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_od_dn.Location = New System.Drawing.Point(225, 374)
        Me.c_od_dn.Name = "c_od_dn"
        Me.c_od_dn.Size = New System.Drawing.Size(75, 23)
        Me.c_od_dn.TabIndex = 22
        Me.c_od_dn.Text = "    Diametro"
        Me.c_od_dn.UseVisualStyleBackColor = True
        '
        'c_oc_dn
        '
        Me.c_oc_dn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_oc_dn.Image = CType(resources.GetObject("c_oc_dn.Image"), System.Drawing.Image)
        Me.c_oc_dn.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_oc_dn.Location = New System.Drawing.Point(144, 374)
        Me.c_oc_dn.Name = "c_oc_dn"
        Me.c_oc_dn.Size = New System.Drawing.Size(75, 23)
        Me.c_oc_dn.TabIndex = 21
        Me.c_oc_dn.Text = "    Diametro"
        Me.c_oc_dn.UseVisualStyleBackColor = True
        '
        'c_od_dataus
        '
        Me.c_od_dataus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_od_dataus.Image = CType(resources.GetObject("c_od_dataus.Image"), System.Drawing.Image)
        Me.c_od_dataus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_od_dataus.Location = New System.Drawing.Point(372, 374)
        Me.c_od_dataus.Name = "c_od_dataus"
        Me.c_od_dataus.Size = New System.Drawing.Size(60, 23)
        Me.c_od_dataus.TabIndex = 24
        Me.c_od_dataus.Text = "    Data"
        Me.c_od_dataus.UseVisualStyleBackColor = True
        '
        'c_oc_dataus
        '
        Me.c_oc_dataus.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_oc_dataus.Image = CType(resources.GetObject("c_oc_dataus.Image"), System.Drawing.Image)
        Me.c_oc_dataus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_oc_dataus.Location = New System.Drawing.Point(306, 374)
        Me.c_oc_dataus.Name = "c_oc_dataus"
        Me.c_oc_dataus.Size = New System.Drawing.Size(60, 23)
        Me.c_oc_dataus.TabIndex = 23
        Me.c_oc_dataus.Text = "    Data"
        Me.c_oc_dataus.UseVisualStyleBackColor = True
        '
        'c_od_nums
        '
        Me.c_od_nums.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_od_nums.Image = CType(resources.GetObject("c_od_nums.Image"), System.Drawing.Image)
        Me.c_od_nums.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_od_nums.Location = New System.Drawing.Point(514, 374)
        Me.c_od_nums.Name = "c_od_nums"
        Me.c_od_nums.Size = New System.Drawing.Size(70, 23)
        Me.c_od_nums.TabIndex = 26
        Me.c_od_nums.Text = "    Numero"
        Me.c_od_nums.UseVisualStyleBackColor = True
        '
        'c_oc_nums
        '
        Me.c_oc_nums.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_oc_nums.Image = CType(resources.GetObject("c_oc_nums.Image"), System.Drawing.Image)
        Me.c_oc_nums.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_oc_nums.Location = New System.Drawing.Point(438, 374)
        Me.c_oc_nums.Name = "c_oc_nums"
        Me.c_oc_nums.Size = New System.Drawing.Size(70, 23)
        Me.c_oc_nums.TabIndex = 25
        Me.c_oc_nums.Text = "    Numero"
        Me.c_oc_nums.UseVisualStyleBackColor = True
        '
        'DlgCatalogoCavi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(596, 506)
        Me.Controls.Add(Me.c_od_nums)
        Me.Controls.Add(Me.c_oc_nums)
        Me.Controls.Add(Me.c_od_dataus)
        Me.Controls.Add(Me.c_oc_dataus)
        Me.Controls.Add(Me.c_od_dn)
        Me.Controls.Add(Me.c_oc_dn)
        Me.Controls.Add(Me.c_od_nome)
        Me.Controls.Add(Me.c_oc_nome)
        Me.Controls.Add(Me.c_sbtb)
        Me.Controls.Add(Me.c_txt)
        Me.Controls.Add(Me.c_trf_rei)
        Me.Controls.Add(Me.c_salcus)
        Me.Controls.Add(Me.c_bt_canc)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.c_trf_dup)
        Me.Controls.Add(Me.c_trf_eliult)
        Me.Controls.Add(Me.c_trf_elitut)
        Me.Controls.Add(Me.c_trf_eli)
        Me.Controls.Add(Me.c_trf_agg)
        Me.Controls.Add(Me.c_trf)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgCatalogoCavi"
        Me.ShowInTaskbar = False
        Me.Text = "Catalogo Cavi"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_trf_eliult As System.Windows.Forms.Button
    Friend WithEvents c_trf_elitut As System.Windows.Forms.Button
    Friend WithEvents c_trf_eli As System.Windows.Forms.Button
    Friend WithEvents c_trf_agg As System.Windows.Forms.Button
    Friend WithEvents c_trf As MideVan.CtrGriStringhe
    Friend WithEvents c_trf_dup As System.Windows.Forms.Button
    Friend WithEvents c_bt_canc As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_salcus As System.Windows.Forms.CheckBox
    Friend WithEvents c_trf_rei As System.Windows.Forms.Button
    Friend WithEvents c_txt As System.Windows.Forms.TextBox
    Friend WithEvents c_sbtb As System.Windows.Forms.CheckBox
    Friend WithEvents c_oc_nome As System.Windows.Forms.Button
    Friend WithEvents c_od_nome As System.Windows.Forms.Button
    Friend WithEvents c_od_dn As System.Windows.Forms.Button
    Friend WithEvents c_oc_dn As System.Windows.Forms.Button
    Friend WithEvents c_od_dataus As System.Windows.Forms.Button
    Friend WithEvents c_oc_dataus As System.Windows.Forms.Button
    Friend WithEvents c_od_nums As System.Windows.Forms.Button
    Friend WithEvents c_oc_nums As System.Windows.Forms.Button
End Class
