<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstCtrNaviGeo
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstCtrNaviGeo))
        Me.c_spl0 = New System.Windows.Forms.SplitContainer()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.c_ele_rel = New System.Windows.Forms.Button()
        Me.c_fil_rim = New System.Windows.Forms.Button()
        Me.c_fil_eli = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.c_fil_selnul = New System.Windows.Forms.Button()
        Me.c_fil_seltut = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.c_ele_ags = New System.Windows.Forms.Button()
        Me.c_ele_svu = New System.Windows.Forms.Button()
        Me.c_ele_agg = New System.Windows.Forms.Button()
        Me.c_ele_agd = New System.Windows.Forms.Button()
        Me.c_tab0 = New System.Windows.Forms.TabControl()
        Me.c_tab0_cpo = New System.Windows.Forms.TabPage()
        Me.c_lis_cpo = New System.Windows.Forms.ListView()
        Me.c_iml_ver = New System.Windows.Forms.ImageList(Me.components)
        Me.c_tab0_ced = New System.Windows.Forms.TabPage()
        Me.c_lis_ced = New System.Windows.Forms.ListView()
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_sfd = New System.Windows.Forms.SaveFileDialog()
        Me.c_flp = New System.Windows.Forms.FlowLayoutPanel()
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.c_tab0.SuspendLayout()
        Me.c_tab0_cpo.SuspendLayout()
        Me.c_tab0_ced.SuspendLayout()
        Me.c_flp.SuspendLayout()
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
        Me.c_spl0.Panel1.Controls.Add(Me.c_flp)
        '
        'c_spl0.Panel2
        '
        Me.c_spl0.Panel2.Controls.Add(Me.c_tab0)
        Me.c_spl0.Size = New System.Drawing.Size(900, 600)
        Me.c_spl0.SplitterDistance = 118
        Me.c_spl0.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.c_ele_rel)
        Me.GroupBox3.Controls.Add(Me.c_fil_rim)
        Me.GroupBox3.Controls.Add(Me.c_fil_eli)
        Me.GroupBox3.Location = New System.Drawing.Point(459, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 112)
        Me.GroupBox3.TabIndex = 30
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Gestione file - solo selezionati"
        '
        'c_ele_rel
        '
        Me.c_ele_rel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_ele_rel.Image = CType(resources.GetObject("c_ele_rel.Image"), System.Drawing.Image)
        Me.c_ele_rel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ele_rel.Location = New System.Drawing.Point(127, 19)
        Me.c_ele_rel.Name = "c_ele_rel"
        Me.c_ele_rel.Size = New System.Drawing.Size(115, 23)
        Me.c_ele_rel.TabIndex = 28
        Me.c_ele_rel.Text = "    Crea Relazione..."
        Me.c_ele_rel.UseVisualStyleBackColor = True
        '
        'c_fil_rim
        '
        Me.c_fil_rim.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fil_rim.Image = CType(resources.GetObject("c_fil_rim.Image"), System.Drawing.Image)
        Me.c_fil_rim.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fil_rim.Location = New System.Drawing.Point(6, 19)
        Me.c_fil_rim.Name = "c_fil_rim"
        Me.c_fil_rim.Size = New System.Drawing.Size(115, 23)
        Me.c_fil_rim.TabIndex = 27
        Me.c_fil_rim.Text = "    Rimuovi"
        Me.c_fil_rim.UseVisualStyleBackColor = True
        '
        'c_fil_eli
        '
        Me.c_fil_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fil_eli.Image = CType(resources.GetObject("c_fil_eli.Image"), System.Drawing.Image)
        Me.c_fil_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fil_eli.Location = New System.Drawing.Point(6, 48)
        Me.c_fil_eli.Name = "c_fil_eli"
        Me.c_fil_eli.Size = New System.Drawing.Size(115, 23)
        Me.c_fil_eli.TabIndex = 26
        Me.c_fil_eli.Text = "    Elimina file"
        Me.c_fil_eli.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.c_fil_selnul)
        Me.GroupBox2.Controls.Add(Me.c_fil_seltut)
        Me.GroupBox2.Location = New System.Drawing.Point(303, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(150, 112)
        Me.GroupBox2.TabIndex = 29
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Selezione file"
        '
        'c_fil_selnul
        '
        Me.c_fil_selnul.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fil_selnul.Enabled = False
        Me.c_fil_selnul.Image = CType(resources.GetObject("c_fil_selnul.Image"), System.Drawing.Image)
        Me.c_fil_selnul.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fil_selnul.Location = New System.Drawing.Point(6, 48)
        Me.c_fil_selnul.Name = "c_fil_selnul"
        Me.c_fil_selnul.Size = New System.Drawing.Size(138, 23)
        Me.c_fil_selnul.TabIndex = 66
        Me.c_fil_selnul.Text = "   Deseleziona tutto"
        Me.c_fil_selnul.UseVisualStyleBackColor = True
        '
        'c_fil_seltut
        '
        Me.c_fil_seltut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_fil_seltut.Enabled = False
        Me.c_fil_seltut.Image = CType(resources.GetObject("c_fil_seltut.Image"), System.Drawing.Image)
        Me.c_fil_seltut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_fil_seltut.Location = New System.Drawing.Point(6, 19)
        Me.c_fil_seltut.Name = "c_fil_seltut"
        Me.c_fil_seltut.Size = New System.Drawing.Size(138, 23)
        Me.c_fil_seltut.TabIndex = 65
        Me.c_fil_seltut.Text = "    Seleziona tutto"
        Me.c_fil_seltut.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.c_ele_ags)
        Me.GroupBox1.Controls.Add(Me.c_ele_svu)
        Me.GroupBox1.Controls.Add(Me.c_ele_agg)
        Me.GroupBox1.Controls.Add(Me.c_ele_agd)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(294, 112)
        Me.GroupBox1.TabIndex = 28
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Gestione file - complessiva"
        '
        'c_ele_ags
        '
        Me.c_ele_ags.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_ele_ags.Image = CType(resources.GetObject("c_ele_ags.Image"), System.Drawing.Image)
        Me.c_ele_ags.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ele_ags.Location = New System.Drawing.Point(127, 48)
        Me.c_ele_ags.Name = "c_ele_ags"
        Me.c_ele_ags.Size = New System.Drawing.Size(161, 23)
        Me.c_ele_ags.TabIndex = 28
        Me.c_ele_ags.Text = "    Aggiorna sollecitazioni ..."
        Me.c_ele_ags.UseVisualStyleBackColor = True
        '
        'c_ele_svu
        '
        Me.c_ele_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_ele_svu.Image = CType(resources.GetObject("c_ele_svu.Image"), System.Drawing.Image)
        Me.c_ele_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ele_svu.Location = New System.Drawing.Point(6, 48)
        Me.c_ele_svu.Name = "c_ele_svu"
        Me.c_ele_svu.Size = New System.Drawing.Size(115, 23)
        Me.c_ele_svu.TabIndex = 27
        Me.c_ele_svu.Text = "    Svuota elenchi"
        Me.c_ele_svu.UseVisualStyleBackColor = True
        '
        'c_ele_agg
        '
        Me.c_ele_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_ele_agg.Image = CType(resources.GetObject("c_ele_agg.Image"), System.Drawing.Image)
        Me.c_ele_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ele_agg.Location = New System.Drawing.Point(6, 19)
        Me.c_ele_agg.Name = "c_ele_agg"
        Me.c_ele_agg.Size = New System.Drawing.Size(115, 23)
        Me.c_ele_agg.TabIndex = 24
        Me.c_ele_agg.Text = "    Aggiungi file ..."
        Me.c_ele_agg.UseVisualStyleBackColor = True
        '
        'c_ele_agd
        '
        Me.c_ele_agd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_ele_agd.Image = CType(resources.GetObject("c_ele_agd.Image"), System.Drawing.Image)
        Me.c_ele_agd.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ele_agd.Location = New System.Drawing.Point(127, 19)
        Me.c_ele_agd.Name = "c_ele_agd"
        Me.c_ele_agd.Size = New System.Drawing.Size(161, 23)
        Me.c_ele_agd.TabIndex = 25
        Me.c_ele_agd.Text = "    Rileggi tutti i file ..."
        Me.c_ele_agd.UseVisualStyleBackColor = True
        '
        'c_tab0
        '
        Me.c_tab0.Controls.Add(Me.c_tab0_cpo)
        Me.c_tab0.Controls.Add(Me.c_tab0_ced)
        Me.c_tab0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab0.Location = New System.Drawing.Point(0, 0)
        Me.c_tab0.Name = "c_tab0"
        Me.c_tab0.SelectedIndex = 0
        Me.c_tab0.Size = New System.Drawing.Size(900, 478)
        Me.c_tab0.TabIndex = 0
        '
        'c_tab0_cpo
        '
        Me.c_tab0_cpo.Controls.Add(Me.c_lis_cpo)
        Me.c_tab0_cpo.Location = New System.Drawing.Point(4, 22)
        Me.c_tab0_cpo.Name = "c_tab0_cpo"
        Me.c_tab0_cpo.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab0_cpo.Size = New System.Drawing.Size(892, 452)
        Me.c_tab0_cpo.TabIndex = 0
        Me.c_tab0_cpo.Text = "IperFond (Capacità portante)"
        Me.c_tab0_cpo.UseVisualStyleBackColor = True
        '
        'c_lis_cpo
        '
        Me.c_lis_cpo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_lis_cpo.Location = New System.Drawing.Point(3, 3)
        Me.c_lis_cpo.Name = "c_lis_cpo"
        Me.c_lis_cpo.Size = New System.Drawing.Size(886, 446)
        Me.c_lis_cpo.SmallImageList = Me.c_iml_ver
        Me.c_lis_cpo.TabIndex = 59
        Me.c_lis_cpo.UseCompatibleStateImageBehavior = False
        '
        'c_iml_ver
        '
        Me.c_iml_ver.ImageStream = CType(resources.GetObject("c_iml_ver.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_iml_ver.TransparentColor = System.Drawing.Color.Transparent
        Me.c_iml_ver.Images.SetKeyName(0, "star_red.png")
        Me.c_iml_ver.Images.SetKeyName(1, "star_green.png")
        Me.c_iml_ver.Images.SetKeyName(2, "star_grey.png")
        '
        'c_tab0_ced
        '
        Me.c_tab0_ced.Controls.Add(Me.c_lis_ced)
        Me.c_tab0_ced.Location = New System.Drawing.Point(4, 22)
        Me.c_tab0_ced.Name = "c_tab0_ced"
        Me.c_tab0_ced.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab0_ced.Size = New System.Drawing.Size(892, 452)
        Me.c_tab0_ced.TabIndex = 1
        Me.c_tab0_ced.Text = "CedoGran (Cedimento)"
        Me.c_tab0_ced.UseVisualStyleBackColor = True
        '
        'c_lis_ced
        '
        Me.c_lis_ced.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_lis_ced.Location = New System.Drawing.Point(3, 3)
        Me.c_lis_ced.Name = "c_lis_ced"
        Me.c_lis_ced.Size = New System.Drawing.Size(886, 446)
        Me.c_lis_ced.SmallImageList = Me.c_iml_ver
        Me.c_lis_ced.TabIndex = 60
        Me.c_lis_ced.UseCompatibleStateImageBehavior = False
        '
        'c_flp
        '
        Me.c_flp.Controls.Add(Me.GroupBox1)
        Me.c_flp.Controls.Add(Me.GroupBox2)
        Me.c_flp.Controls.Add(Me.GroupBox3)
        Me.c_flp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_flp.Location = New System.Drawing.Point(0, 0)
        Me.c_flp.Name = "c_flp"
        Me.c_flp.Size = New System.Drawing.Size(900, 118)
        Me.c_flp.TabIndex = 31
        '
        'EstCtrNaviGeo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_spl0)
        Me.Name = "EstCtrNaviGeo"
        Me.Size = New System.Drawing.Size(900, 600)
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel2.ResumeLayout(False)
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl0.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.c_tab0.ResumeLayout(False)
        Me.c_tab0_cpo.ResumeLayout(False)
        Me.c_tab0_ced.ResumeLayout(False)
        Me.c_flp.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents c_spl0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_tab0 As System.Windows.Forms.TabControl
    Friend WithEvents c_tab0_cpo As System.Windows.Forms.TabPage
    Friend WithEvents c_tab0_ced As System.Windows.Forms.TabPage
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_ele_agg As System.Windows.Forms.Button
    Friend WithEvents c_ele_agd As System.Windows.Forms.Button
    Friend WithEvents c_lis_cpo As System.Windows.Forms.ListView
    Friend WithEvents c_lis_ced As System.Windows.Forms.ListView
    Friend WithEvents c_iml_ver As System.Windows.Forms.ImageList
    Friend WithEvents c_fil_eli As System.Windows.Forms.Button
    Friend WithEvents c_ele_svu As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents c_ele_rel As System.Windows.Forms.Button
    Friend WithEvents c_sfd As System.Windows.Forms.SaveFileDialog
    Friend WithEvents c_fil_rim As System.Windows.Forms.Button
    Friend WithEvents c_fil_selnul As System.Windows.Forms.Button
    Friend WithEvents c_fil_seltut As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents c_ele_ags As System.Windows.Forms.Button
    Friend WithEvents c_flp As System.Windows.Forms.FlowLayoutPanel
End Class
