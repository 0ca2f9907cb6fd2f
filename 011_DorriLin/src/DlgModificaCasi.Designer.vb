<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgModificaCasi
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgModificaCasi))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.c_cpsc_dr_non = New System.Windows.Forms.RadioButton
        Me.c_cpsc_dr_dis = New System.Windows.Forms.RadioButton
        Me.c_cpsc_dr_att = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.c_cpsc_nd_non = New System.Windows.Forms.RadioButton
        Me.c_cpsc_nd_dis = New System.Windows.Forms.RadioButton
        Me.c_cpsc_nd_att = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.c_rib_non = New System.Windows.Forms.RadioButton
        Me.c_rib_dis = New System.Windows.Forms.RadioButton
        Me.c_rib_att = New System.Windows.Forms.RadioButton
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.c_sol_non = New System.Windows.Forms.RadioButton
        Me.c_sol_dis = New System.Windows.Forms.RadioButton
        Me.c_sol_att = New System.Windows.Forms.RadioButton
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.c_sol_my_att = New System.Windows.Forms.CheckBox
        Me.c_sol_my = New MideVan.CtrNumero
        Me.c_sol_mx_att = New System.Windows.Forms.CheckBox
        Me.c_sol_mx = New MideVan.CtrNumero
        Me.c_sol_hy_att = New System.Windows.Forms.CheckBox
        Me.c_sol_hy = New MideVan.CtrNumero
        Me.c_sol_hx_att = New System.Windows.Forms.CheckBox
        Me.c_sol_hx = New MideVan.CtrNumero
        Me.c_sol_v_att = New System.Windows.Forms.CheckBox
        Me.c_sol_v = New MideVan.CtrNumero
        Me.c_annulla = New System.Windows.Forms.Button
        Me.c_ok = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.c_cpsc_dr_non)
        Me.GroupBox1.Controls.Add(Me.c_cpsc_dr_dis)
        Me.GroupBox1.Controls.Add(Me.c_cpsc_dr_att)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 29)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(314, 52)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Cap. portante/scorrimento in condizioni drenate"
        '
        'c_cpsc_dr_non
        '
        Me.c_cpsc_dr_non.AutoSize = True
        Me.c_cpsc_dr_non.Checked = True
        Me.c_cpsc_dr_non.Location = New System.Drawing.Point(156, 19)
        Me.c_cpsc_dr_non.Name = "c_cpsc_dr_non"
        Me.c_cpsc_dr_non.Size = New System.Drawing.Size(97, 17)
        Me.c_cpsc_dr_non.TabIndex = 2
        Me.c_cpsc_dr_non.TabStop = True
        Me.c_cpsc_dr_non.Text = "Non Modificare"
        Me.c_cpsc_dr_non.UseVisualStyleBackColor = True
        '
        'c_cpsc_dr_dis
        '
        Me.c_cpsc_dr_dis.AutoSize = True
        Me.c_cpsc_dr_dis.Location = New System.Drawing.Point(74, 19)
        Me.c_cpsc_dr_dis.Name = "c_cpsc_dr_dis"
        Me.c_cpsc_dr_dis.Size = New System.Drawing.Size(66, 17)
        Me.c_cpsc_dr_dis.TabIndex = 1
        Me.c_cpsc_dr_dis.Text = "Disattiva"
        Me.c_cpsc_dr_dis.UseVisualStyleBackColor = True
        '
        'c_cpsc_dr_att
        '
        Me.c_cpsc_dr_att.AutoSize = True
        Me.c_cpsc_dr_att.Location = New System.Drawing.Point(6, 19)
        Me.c_cpsc_dr_att.Name = "c_cpsc_dr_att"
        Me.c_cpsc_dr_att.Size = New System.Drawing.Size(52, 17)
        Me.c_cpsc_dr_att.TabIndex = 0
        Me.c_cpsc_dr_att.Text = "Attiva"
        Me.c_cpsc_dr_att.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(260, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Esegue una serie di modifiche su tutti i casi di calcolo."
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.c_cpsc_nd_non)
        Me.GroupBox2.Controls.Add(Me.c_cpsc_nd_dis)
        Me.GroupBox2.Controls.Add(Me.c_cpsc_nd_att)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 87)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(314, 52)
        Me.GroupBox2.TabIndex = 2
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Cap. portante/scorrimento in condizioni non drenate"
        '
        'c_cpsc_nd_non
        '
        Me.c_cpsc_nd_non.AutoSize = True
        Me.c_cpsc_nd_non.Checked = True
        Me.c_cpsc_nd_non.Location = New System.Drawing.Point(156, 19)
        Me.c_cpsc_nd_non.Name = "c_cpsc_nd_non"
        Me.c_cpsc_nd_non.Size = New System.Drawing.Size(97, 17)
        Me.c_cpsc_nd_non.TabIndex = 5
        Me.c_cpsc_nd_non.TabStop = True
        Me.c_cpsc_nd_non.Text = "Non Modificare"
        Me.c_cpsc_nd_non.UseVisualStyleBackColor = True
        '
        'c_cpsc_nd_dis
        '
        Me.c_cpsc_nd_dis.AutoSize = True
        Me.c_cpsc_nd_dis.Location = New System.Drawing.Point(74, 19)
        Me.c_cpsc_nd_dis.Name = "c_cpsc_nd_dis"
        Me.c_cpsc_nd_dis.Size = New System.Drawing.Size(66, 17)
        Me.c_cpsc_nd_dis.TabIndex = 4
        Me.c_cpsc_nd_dis.Text = "Disattiva"
        Me.c_cpsc_nd_dis.UseVisualStyleBackColor = True
        '
        'c_cpsc_nd_att
        '
        Me.c_cpsc_nd_att.AutoSize = True
        Me.c_cpsc_nd_att.Location = New System.Drawing.Point(6, 19)
        Me.c_cpsc_nd_att.Name = "c_cpsc_nd_att"
        Me.c_cpsc_nd_att.Size = New System.Drawing.Size(52, 17)
        Me.c_cpsc_nd_att.TabIndex = 3
        Me.c_cpsc_nd_att.Text = "Attiva"
        Me.c_cpsc_nd_att.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.c_rib_non)
        Me.GroupBox3.Controls.Add(Me.c_rib_dis)
        Me.GroupBox3.Controls.Add(Me.c_rib_att)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 145)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(314, 52)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Ribaltamento"
        '
        'c_rib_non
        '
        Me.c_rib_non.AutoSize = True
        Me.c_rib_non.Checked = True
        Me.c_rib_non.Location = New System.Drawing.Point(156, 19)
        Me.c_rib_non.Name = "c_rib_non"
        Me.c_rib_non.Size = New System.Drawing.Size(97, 17)
        Me.c_rib_non.TabIndex = 5
        Me.c_rib_non.TabStop = True
        Me.c_rib_non.Text = "Non Modificare"
        Me.c_rib_non.UseVisualStyleBackColor = True
        '
        'c_rib_dis
        '
        Me.c_rib_dis.AutoSize = True
        Me.c_rib_dis.Location = New System.Drawing.Point(74, 19)
        Me.c_rib_dis.Name = "c_rib_dis"
        Me.c_rib_dis.Size = New System.Drawing.Size(66, 17)
        Me.c_rib_dis.TabIndex = 4
        Me.c_rib_dis.Text = "Disattiva"
        Me.c_rib_dis.UseVisualStyleBackColor = True
        '
        'c_rib_att
        '
        Me.c_rib_att.AutoSize = True
        Me.c_rib_att.Location = New System.Drawing.Point(6, 19)
        Me.c_rib_att.Name = "c_rib_att"
        Me.c_rib_att.Size = New System.Drawing.Size(52, 17)
        Me.c_rib_att.TabIndex = 3
        Me.c_rib_att.Text = "Attiva"
        Me.c_rib_att.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox4.Controls.Add(Me.c_sol_non)
        Me.GroupBox4.Controls.Add(Me.c_sol_dis)
        Me.GroupBox4.Controls.Add(Me.c_sol_att)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 203)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(314, 52)
        Me.GroupBox4.TabIndex = 4
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Sollevamento"
        '
        'c_sol_non
        '
        Me.c_sol_non.AutoSize = True
        Me.c_sol_non.Checked = True
        Me.c_sol_non.Location = New System.Drawing.Point(156, 19)
        Me.c_sol_non.Name = "c_sol_non"
        Me.c_sol_non.Size = New System.Drawing.Size(97, 17)
        Me.c_sol_non.TabIndex = 5
        Me.c_sol_non.TabStop = True
        Me.c_sol_non.Text = "Non Modificare"
        Me.c_sol_non.UseVisualStyleBackColor = True
        '
        'c_sol_dis
        '
        Me.c_sol_dis.AutoSize = True
        Me.c_sol_dis.Location = New System.Drawing.Point(74, 19)
        Me.c_sol_dis.Name = "c_sol_dis"
        Me.c_sol_dis.Size = New System.Drawing.Size(66, 17)
        Me.c_sol_dis.TabIndex = 4
        Me.c_sol_dis.Text = "Disattiva"
        Me.c_sol_dis.UseVisualStyleBackColor = True
        '
        'c_sol_att
        '
        Me.c_sol_att.AutoSize = True
        Me.c_sol_att.Location = New System.Drawing.Point(6, 19)
        Me.c_sol_att.Name = "c_sol_att"
        Me.c_sol_att.Size = New System.Drawing.Size(52, 17)
        Me.c_sol_att.TabIndex = 3
        Me.c_sol_att.Text = "Attiva"
        Me.c_sol_att.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.c_sol_my_att)
        Me.GroupBox5.Controls.Add(Me.c_sol_my)
        Me.GroupBox5.Controls.Add(Me.c_sol_mx_att)
        Me.GroupBox5.Controls.Add(Me.c_sol_mx)
        Me.GroupBox5.Controls.Add(Me.c_sol_hy_att)
        Me.GroupBox5.Controls.Add(Me.c_sol_hy)
        Me.GroupBox5.Controls.Add(Me.c_sol_hx_att)
        Me.GroupBox5.Controls.Add(Me.c_sol_hx)
        Me.GroupBox5.Controls.Add(Me.c_sol_v_att)
        Me.GroupBox5.Controls.Add(Me.c_sol_v)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 261)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(314, 153)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Sollecitazioni - imposta valore"
        '
        'c_sol_my_att
        '
        Me.c_sol_my_att.AutoSize = True
        Me.c_sol_my_att.Location = New System.Drawing.Point(6, 125)
        Me.c_sol_my_att.Name = "c_sol_my_att"
        Me.c_sol_my_att.Size = New System.Drawing.Size(40, 17)
        Me.c_sol_my_att.TabIndex = 40
        Me.c_sol_my_att.Text = "My"
        Me.c_sol_my_att.UseVisualStyleBackColor = True
        '
        'c_sol_my
        '
        Me.c_sol_my.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sol_my.Location = New System.Drawing.Point(128, 123)
        Me.c_sol_my.Name = "c_sol_my"
        Me.c_sol_my.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Coppia, MideVan.UMis.TipoDimensione.Diretta, 1)
        Me.c_sol_my.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, Nothing)
        Me.c_sol_my.Size = New System.Drawing.Size(180, 20)
        Me.c_sol_my.TabIndex = 39
        '
        'c_sol_mx_att
        '
        Me.c_sol_mx_att.AutoSize = True
        Me.c_sol_mx_att.Location = New System.Drawing.Point(6, 99)
        Me.c_sol_mx_att.Name = "c_sol_mx_att"
        Me.c_sol_mx_att.Size = New System.Drawing.Size(40, 17)
        Me.c_sol_mx_att.TabIndex = 38
        Me.c_sol_mx_att.Text = "Mx"
        Me.c_sol_mx_att.UseVisualStyleBackColor = True
        '
        'c_sol_mx
        '
        Me.c_sol_mx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sol_mx.Location = New System.Drawing.Point(128, 97)
        Me.c_sol_mx.Name = "c_sol_mx"
        Me.c_sol_mx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Coppia, MideVan.UMis.TipoDimensione.Diretta, 1)
        Me.c_sol_mx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, Nothing)
        Me.c_sol_mx.Size = New System.Drawing.Size(180, 20)
        Me.c_sol_mx.TabIndex = 37
        '
        'c_sol_hy_att
        '
        Me.c_sol_hy_att.AutoSize = True
        Me.c_sol_hy_att.Location = New System.Drawing.Point(6, 73)
        Me.c_sol_hy_att.Name = "c_sol_hy_att"
        Me.c_sol_hy_att.Size = New System.Drawing.Size(39, 17)
        Me.c_sol_hy_att.TabIndex = 36
        Me.c_sol_hy_att.Text = "Hy"
        Me.c_sol_hy_att.UseVisualStyleBackColor = True
        '
        'c_sol_hy
        '
        Me.c_sol_hy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sol_hy.Location = New System.Drawing.Point(128, 71)
        Me.c_sol_hy.Name = "c_sol_hy"
        Me.c_sol_hy.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Forza, MideVan.UMis.TipoDimensione.Diretta, 1)
        Me.c_sol_hy.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, Nothing)
        Me.c_sol_hy.Size = New System.Drawing.Size(180, 20)
        Me.c_sol_hy.TabIndex = 35
        '
        'c_sol_hx_att
        '
        Me.c_sol_hx_att.AutoSize = True
        Me.c_sol_hx_att.Location = New System.Drawing.Point(6, 47)
        Me.c_sol_hx_att.Name = "c_sol_hx_att"
        Me.c_sol_hx_att.Size = New System.Drawing.Size(39, 17)
        Me.c_sol_hx_att.TabIndex = 34
        Me.c_sol_hx_att.Text = "Hx"
        Me.c_sol_hx_att.UseVisualStyleBackColor = True
        '
        'c_sol_hx
        '
        Me.c_sol_hx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sol_hx.Location = New System.Drawing.Point(128, 45)
        Me.c_sol_hx.Name = "c_sol_hx"
        Me.c_sol_hx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Forza, MideVan.UMis.TipoDimensione.Diretta, 1)
        Me.c_sol_hx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, Nothing)
        Me.c_sol_hx.Size = New System.Drawing.Size(180, 20)
        Me.c_sol_hx.TabIndex = 33
        '
        'c_sol_v_att
        '
        Me.c_sol_v_att.AutoSize = True
        Me.c_sol_v_att.Location = New System.Drawing.Point(6, 21)
        Me.c_sol_v_att.Name = "c_sol_v_att"
        Me.c_sol_v_att.Size = New System.Drawing.Size(33, 17)
        Me.c_sol_v_att.TabIndex = 32
        Me.c_sol_v_att.Text = "V"
        Me.c_sol_v_att.UseVisualStyleBackColor = True
        '
        'c_sol_v
        '
        Me.c_sol_v.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sol_v.Location = New System.Drawing.Point(128, 19)
        Me.c_sol_v.Name = "c_sol_v"
        Me.c_sol_v.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Forza, MideVan.UMis.TipoDimensione.Diretta, 1)
        Me.c_sol_v.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, Nothing)
        Me.c_sol_v.Size = New System.Drawing.Size(180, 20)
        Me.c_sol_v.TabIndex = 31
        '
        'c_annulla
        '
        Me.c_annulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_annulla.Image = CType(resources.GetObject("c_annulla.Image"), System.Drawing.Image)
        Me.c_annulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_annulla.Location = New System.Drawing.Point(251, 420)
        Me.c_annulla.Name = "c_annulla"
        Me.c_annulla.Size = New System.Drawing.Size(75, 23)
        Me.c_annulla.TabIndex = 7
        Me.c_annulla.Text = "    Annulla"
        Me.c_annulla.UseVisualStyleBackColor = True
        '
        'c_ok
        '
        Me.c_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ok.Image = CType(resources.GetObject("c_ok.Image"), System.Drawing.Image)
        Me.c_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ok.Location = New System.Drawing.Point(170, 420)
        Me.c_ok.Name = "c_ok"
        Me.c_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_ok.TabIndex = 6
        Me.c_ok.Text = "OK"
        Me.c_ok.UseVisualStyleBackColor = True
        '
        'DlgModificaCasi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(338, 455)
        Me.Controls.Add(Me.c_annulla)
        Me.Controls.Add(Me.c_ok)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DlgModificaCasi"
        Me.ShowInTaskbar = False
        Me.Text = "Modifica casi di calcolo"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents c_cpsc_dr_non As System.Windows.Forms.RadioButton
    Friend WithEvents c_cpsc_dr_dis As System.Windows.Forms.RadioButton
    Friend WithEvents c_cpsc_dr_att As System.Windows.Forms.RadioButton
    Friend WithEvents c_cpsc_nd_non As System.Windows.Forms.RadioButton
    Friend WithEvents c_cpsc_nd_dis As System.Windows.Forms.RadioButton
    Friend WithEvents c_cpsc_nd_att As System.Windows.Forms.RadioButton
    Friend WithEvents c_rib_non As System.Windows.Forms.RadioButton
    Friend WithEvents c_rib_dis As System.Windows.Forms.RadioButton
    Friend WithEvents c_rib_att As System.Windows.Forms.RadioButton
    Friend WithEvents c_sol_non As System.Windows.Forms.RadioButton
    Friend WithEvents c_sol_dis As System.Windows.Forms.RadioButton
    Friend WithEvents c_sol_att As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents c_sol_my_att As System.Windows.Forms.CheckBox
    Friend WithEvents c_sol_my As MideVan.CtrNumero
    Friend WithEvents c_sol_mx_att As System.Windows.Forms.CheckBox
    Friend WithEvents c_sol_mx As MideVan.CtrNumero
    Friend WithEvents c_sol_hy_att As System.Windows.Forms.CheckBox
    Friend WithEvents c_sol_hy As MideVan.CtrNumero
    Friend WithEvents c_sol_hx_att As System.Windows.Forms.CheckBox
    Friend WithEvents c_sol_hx As MideVan.CtrNumero
    Friend WithEvents c_sol_v_att As System.Windows.Forms.CheckBox
    Friend WithEvents c_sol_v As MideVan.CtrNumero
    Friend WithEvents c_annulla As System.Windows.Forms.Button
    Friend WithEvents c_ok As System.Windows.Forms.Button
End Class
