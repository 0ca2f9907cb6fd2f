<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgTrave3d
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgTrave3d))
        Me.c_dirx = New MideVan.CtrMiniDirX()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_dx_trasp = New System.Windows.Forms.CheckBox()
        Me.c_dx_lucdir = New System.Windows.Forms.CheckBox()
        Me.c_dx_aniluc = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_lb_step = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.c_cb_tsol = New System.Windows.Forms.ComboBox()
        Me.c_orisol = New System.Windows.Forms.CheckBox()
        Me.c_cb_pses = New System.Windows.Forms.ComboBox()
        Me.c_cb_pcas = New System.Windows.Forms.ComboBox()
        Me.c_tb_step = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_dx_bor = New System.Windows.Forms.CheckBox()
        Me.c_dx_sfond = New System.Windows.Forms.CheckBox()
        Me.c_dx_tes = New System.Windows.Forms.CheckBox()
        Me.c_dx_lucspe = New System.Windows.Forms.CheckBox()
        CType(Me.c_dirx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.c_tb_step, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_dirx
        '
        Me.c_dirx.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_dirx.BackColor = System.Drawing.SystemColors.Window
        Me.c_dirx.Location = New System.Drawing.Point(12, 12)
        Me.c_dirx.MinimumSize = New System.Drawing.Size(1, 1)
        Me.c_dirx.Name = "c_dirx"
        Me.c_dirx.Size = New System.Drawing.Size(851, 507)
        Me.c_dirx.TabIndex = 0
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(788, 598)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 1
        Me.c_bt_ok.Text = "    Chiudi"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_dx_trasp
        '
        Me.c_dx_trasp.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_dx_trasp.AutoSize = True
        Me.c_dx_trasp.Location = New System.Drawing.Point(15, 589)
        Me.c_dx_trasp.Name = "c_dx_trasp"
        Me.c_dx_trasp.Size = New System.Drawing.Size(85, 17)
        Me.c_dx_trasp.TabIndex = 2
        Me.c_dx_trasp.Text = "Trasparenza"
        Me.c_dx_trasp.UseVisualStyleBackColor = True
        '
        'c_dx_lucdir
        '
        Me.c_dx_lucdir.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_dx_lucdir.AutoSize = True
        Me.c_dx_lucdir.Checked = True
        Me.c_dx_lucdir.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_dx_lucdir.Location = New System.Drawing.Point(162, 589)
        Me.c_dx_lucdir.Name = "c_dx_lucdir"
        Me.c_dx_lucdir.Size = New System.Drawing.Size(95, 17)
        Me.c_dx_lucdir.TabIndex = 3
        Me.c_dx_lucdir.Text = "Luci direzionali"
        Me.c_dx_lucdir.UseVisualStyleBackColor = True
        '
        'c_dx_aniluc
        '
        Me.c_dx_aniluc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_dx_aniluc.AutoSize = True
        Me.c_dx_aniluc.Location = New System.Drawing.Point(267, 589)
        Me.c_dx_aniluc.Name = "c_dx_aniluc"
        Me.c_dx_aniluc.Size = New System.Drawing.Size(99, 17)
        Me.c_dx_aniluc.TabIndex = 4
        Me.c_dx_aniluc.Text = "Animazione luci"
        Me.c_dx_aniluc.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(280, 522)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Descrizione:"
        '
        'c_lb_step
        '
        Me.c_lb_step.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_lb_step.Location = New System.Drawing.Point(280, 538)
        Me.c_lb_step.Name = "c_lb_step"
        Me.c_lb_step.Size = New System.Drawing.Size(194, 45)
        Me.c_lb_step.TabIndex = 22
        Me.c_lb_step.Text = "Descrizione dello Step"
        Me.c_lb_step.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.c_cb_tsol)
        Me.GroupBox2.Controls.Add(Me.c_orisol)
        Me.GroupBox2.Controls.Add(Me.c_cb_pses)
        Me.GroupBox2.Controls.Add(Me.c_cb_pcas)
        Me.GroupBox2.Location = New System.Drawing.Point(480, 525)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(302, 96)
        Me.GroupBox2.TabIndex = 21
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Origine sollecitazioni"
        '
        'c_cb_tsol
        '
        Me.c_cb_tsol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_tsol.FormattingEnabled = True
        Me.c_cb_tsol.Location = New System.Drawing.Point(183, 15)
        Me.c_cb_tsol.Name = "c_cb_tsol"
        Me.c_cb_tsol.Size = New System.Drawing.Size(113, 21)
        Me.c_cb_tsol.TabIndex = 3
        '
        'c_orisol
        '
        Me.c_orisol.AutoSize = True
        Me.c_orisol.Location = New System.Drawing.Point(6, 19)
        Me.c_orisol.Name = "c_orisol"
        Me.c_orisol.Size = New System.Drawing.Size(171, 17)
        Me.c_orisol.TabIndex = 2
        Me.c_orisol.Text = "Leggi sollecitazioni da un Caso"
        Me.c_orisol.UseVisualStyleBackColor = True
        '
        'c_cb_pses
        '
        Me.c_cb_pses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_pses.FormattingEnabled = True
        Me.c_cb_pses.Location = New System.Drawing.Point(6, 69)
        Me.c_cb_pses.Name = "c_cb_pses"
        Me.c_cb_pses.Size = New System.Drawing.Size(290, 21)
        Me.c_cb_pses.TabIndex = 1
        '
        'c_cb_pcas
        '
        Me.c_cb_pcas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_pcas.FormattingEnabled = True
        Me.c_cb_pcas.Location = New System.Drawing.Point(6, 42)
        Me.c_cb_pcas.Name = "c_cb_pcas"
        Me.c_cb_pcas.Size = New System.Drawing.Size(290, 21)
        Me.c_cb_pcas.TabIndex = 0
        '
        'c_tb_step
        '
        Me.c_tb_step.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tb_step.LargeChange = 10
        Me.c_tb_step.Location = New System.Drawing.Point(15, 538)
        Me.c_tb_step.Name = "c_tb_step"
        Me.c_tb_step.Size = New System.Drawing.Size(259, 45)
        Me.c_tb_step.TabIndex = 20
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 522)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 24
        Me.Label1.Text = "Step:"
        '
        'c_dx_bor
        '
        Me.c_dx_bor.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_dx_bor.AutoSize = True
        Me.c_dx_bor.Checked = True
        Me.c_dx_bor.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_dx_bor.Location = New System.Drawing.Point(106, 589)
        Me.c_dx_bor.Name = "c_dx_bor"
        Me.c_dx_bor.Size = New System.Drawing.Size(50, 17)
        Me.c_dx_bor.TabIndex = 25
        Me.c_dx_bor.Text = "Bordi"
        Me.c_dx_bor.UseVisualStyleBackColor = True
        '
        'c_dx_sfond
        '
        Me.c_dx_sfond.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_dx_sfond.AutoSize = True
        Me.c_dx_sfond.Location = New System.Drawing.Point(15, 612)
        Me.c_dx_sfond.Name = "c_dx_sfond"
        Me.c_dx_sfond.Size = New System.Drawing.Size(60, 17)
        Me.c_dx_sfond.TabIndex = 26
        Me.c_dx_sfond.Text = "Sfondo"
        Me.c_dx_sfond.UseVisualStyleBackColor = True
        '
        'c_dx_tes
        '
        Me.c_dx_tes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_dx_tes.AutoSize = True
        Me.c_dx_tes.Checked = True
        Me.c_dx_tes.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_dx_tes.Location = New System.Drawing.Point(106, 612)
        Me.c_dx_tes.Name = "c_dx_tes"
        Me.c_dx_tes.Size = New System.Drawing.Size(49, 17)
        Me.c_dx_tes.TabIndex = 27
        Me.c_dx_tes.Text = "Testi"
        Me.c_dx_tes.UseVisualStyleBackColor = True
        '
        'c_dx_lucspe
        '
        Me.c_dx_lucspe.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_dx_lucspe.AutoSize = True
        Me.c_dx_lucspe.Location = New System.Drawing.Point(162, 612)
        Me.c_dx_lucspe.Name = "c_dx_lucspe"
        Me.c_dx_lucspe.Size = New System.Drawing.Size(99, 17)
        Me.c_dx_lucspe.TabIndex = 28
        Me.c_dx_lucspe.Text = "Luce speculare"
        Me.c_dx_lucspe.UseVisualStyleBackColor = True
        '
        'DlgTrave3d
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(875, 633)
        Me.Controls.Add(Me.c_dx_lucspe)
        Me.Controls.Add(Me.c_dx_tes)
        Me.Controls.Add(Me.c_dx_sfond)
        Me.Controls.Add(Me.c_dx_bor)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.c_lb_step)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.c_tb_step)
        Me.Controls.Add(Me.c_dx_aniluc)
        Me.Controls.Add(Me.c_dx_lucdir)
        Me.Controls.Add(Me.c_dx_trasp)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.c_dirx)
        Me.MinimizeBox = False
        Me.Name = "DlgTrave3d"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Vista tridimensionale"
        CType(Me.c_dirx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.c_tb_step, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_dirx As MideVan.CtrMiniDirX
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_dx_trasp As System.Windows.Forms.CheckBox
    Friend WithEvents c_dx_lucdir As System.Windows.Forms.CheckBox
    Friend WithEvents c_dx_aniluc As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_lb_step As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents c_orisol As System.Windows.Forms.CheckBox
    Friend WithEvents c_cb_pses As System.Windows.Forms.ComboBox
    Friend WithEvents c_cb_pcas As System.Windows.Forms.ComboBox
    Friend WithEvents c_tb_step As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_cb_tsol As System.Windows.Forms.ComboBox
    Friend WithEvents c_dx_bor As System.Windows.Forms.CheckBox
    Friend WithEvents c_dx_sfond As System.Windows.Forms.CheckBox
    Friend WithEvents c_dx_tes As System.Windows.Forms.CheckBox
    Friend WithEvents c_dx_lucspe As System.Windows.Forms.CheckBox

End Class
