<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrMas2Traiettorie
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrMas2Traiettorie))
        Me.c_spl0 = New System.Windows.Forms.SplitContainer()
        Me.c_pan0 = New System.Windows.Forms.Panel()
        Me.c_tra = New MideVan.CtrGriStringhe()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_spl1 = New System.Windows.Forms.SplitContainer()
        Me.c_pan1 = New System.Windows.Forms.Panel()
        Me.c_dat = New MideVan.CtrGriStringhe()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_pan2 = New System.Windows.Forms.Panel()
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.c_cmcad = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcad_ott = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.c_cmcad_espjpg = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_appjpg = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_cmcad_espdxf = New System.Windows.Forms.ToolStripMenuItem()
        Me.c_pan3 = New System.Windows.Forms.Panel()
        Me.c_scax = New System.Windows.Forms.NumericUpDown()
        Me.c_trat = New System.Windows.Forms.CheckBox()
        Me.c_tipgra = New System.Windows.Forms.ComboBox()
        Me.c_parz = New System.Windows.Forms.CheckBox()
        Me.c_coelin = New System.Windows.Forms.NumericUpDown()
        Me.c_coetes = New System.Windows.Forms.NumericUpDown()
        Me.c_ncs = New System.Windows.Forms.NumericUpDown()
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_sfd = New System.Windows.Forms.SaveFileDialog()
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        Me.c_pan0.SuspendLayout()
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl1.Panel1.SuspendLayout()
        Me.c_spl1.Panel2.SuspendLayout()
        Me.c_spl1.SuspendLayout()
        Me.c_pan1.SuspendLayout()
        Me.c_pan2.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_cmcad.SuspendLayout()
        Me.c_pan3.SuspendLayout()
        CType(Me.c_scax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_coelin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_coetes, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_ncs, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.c_spl0.Panel1.Controls.Add(Me.c_pan0)
        '
        'c_spl0.Panel2
        '
        Me.c_spl0.Panel2.Controls.Add(Me.c_spl1)
        Me.c_spl0.Size = New System.Drawing.Size(600, 450)
        Me.c_spl0.SplitterDistance = 150
        Me.c_spl0.TabIndex = 0
        '
        'c_pan0
        '
        Me.c_pan0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_pan0.Controls.Add(Me.c_tra)
        Me.c_pan0.Controls.Add(Me.Label1)
        Me.c_pan0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan0.Location = New System.Drawing.Point(0, 0)
        Me.c_pan0.Name = "c_pan0"
        Me.c_pan0.Size = New System.Drawing.Size(600, 150)
        Me.c_pan0.TabIndex = 1
        '
        'c_tra
        '
        Me.c_tra.AutoScroll = True
        Me.c_tra.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_tra.BackColor = System.Drawing.SystemColors.Window
        Me.c_tra.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tra.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_tra.GriBloccaIntestazione = True
        Me.c_tra.GriMostraSempreSelezione = True
        Me.c_tra.Location = New System.Drawing.Point(0, 13)
        Me.c_tra.Name = "c_tra"
        Me.c_tra.Size = New System.Drawing.Size(598, 135)
        Me.c_tra.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Elenco delle traiettorie"
        '
        'c_spl1
        '
        Me.c_spl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_spl1.Location = New System.Drawing.Point(0, 0)
        Me.c_spl1.Name = "c_spl1"
        Me.c_spl1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'c_spl1.Panel1
        '
        Me.c_spl1.Panel1.Controls.Add(Me.c_pan1)
        '
        'c_spl1.Panel2
        '
        Me.c_spl1.Panel2.Controls.Add(Me.c_pan2)
        Me.c_spl1.Size = New System.Drawing.Size(600, 296)
        Me.c_spl1.SplitterDistance = 150
        Me.c_spl1.TabIndex = 5
        '
        'c_pan1
        '
        Me.c_pan1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_pan1.Controls.Add(Me.c_dat)
        Me.c_pan1.Controls.Add(Me.Label2)
        Me.c_pan1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan1.Location = New System.Drawing.Point(0, 0)
        Me.c_pan1.Name = "c_pan1"
        Me.c_pan1.Size = New System.Drawing.Size(600, 150)
        Me.c_pan1.TabIndex = 4
        '
        'c_dat
        '
        Me.c_dat.AutoScroll = True
        Me.c_dat.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_dat.BackColor = System.Drawing.SystemColors.Window
        Me.c_dat.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_dat.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_dat.GriBloccaIntestazione = True
        Me.c_dat.GriMostraSempreSelezione = True
        Me.c_dat.Location = New System.Drawing.Point(0, 13)
        Me.c_dat.Name = "c_dat"
        Me.c_dat.Size = New System.Drawing.Size(598, 135)
        Me.c_dat.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label2.Location = New System.Drawing.Point(0, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(267, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Elenco degli eventi (rimbalzi) della traiettoria selezionata"
        '
        'c_pan2
        '
        Me.c_pan2.Controls.Add(Me.c_cad)
        Me.c_pan2.Controls.Add(Me.c_pan3)
        Me.c_pan2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan2.Location = New System.Drawing.Point(0, 0)
        Me.c_pan2.Name = "c_pan2"
        Me.c_pan2.Size = New System.Drawing.Size(600, 142)
        Me.c_pan2.TabIndex = 4
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadModoMargini = MideVan.CtrMiniCad.ModoMargini.Nessuno
        Me.c_cad.CadNodiDistanza = 15
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.CadTrappolaDistanza = 15
        Me.c_cad.ContextMenuStrip = Me.c_cmcad
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 0)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(600, 110)
        Me.c_cad.TabIndex = 3
        '
        'c_cmcad
        '
        Me.c_cmcad.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.c_cmcad_ott, Me.ToolStripSeparator1, Me.c_cmcad_espjpg, Me.c_cmcad_appjpg, Me.c_cmcad_espdxf})
        Me.c_cmcad.Name = "m_cm"
        Me.c_cmcad.Size = New System.Drawing.Size(128, 98)
        '
        'c_cmcad_ott
        '
        Me.c_cmcad_ott.Image = CType(resources.GetObject("c_cmcad_ott.Image"), System.Drawing.Image)
        Me.c_cmcad_ott.Name = "c_cmcad_ott"
        Me.c_cmcad_ott.Size = New System.Drawing.Size(127, 22)
        Me.c_cmcad_ott.Text = "Ottimizza"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(124, 6)
        '
        'c_cmcad_espjpg
        '
        Me.c_cmcad_espjpg.Image = CType(resources.GetObject("c_cmcad_espjpg.Image"), System.Drawing.Image)
        Me.c_cmcad_espjpg.Name = "c_cmcad_espjpg"
        Me.c_cmcad_espjpg.Size = New System.Drawing.Size(127, 22)
        Me.c_cmcad_espjpg.Text = "Salva JPG"
        '
        'c_cmcad_appjpg
        '
        Me.c_cmcad_appjpg.Image = CType(resources.GetObject("c_cmcad_appjpg.Image"), System.Drawing.Image)
        Me.c_cmcad_appjpg.Name = "c_cmcad_appjpg"
        Me.c_cmcad_appjpg.Size = New System.Drawing.Size(127, 22)
        Me.c_cmcad_appjpg.Text = "Copia JPG"
        '
        'c_cmcad_espdxf
        '
        Me.c_cmcad_espdxf.Image = CType(resources.GetObject("c_cmcad_espdxf.Image"), System.Drawing.Image)
        Me.c_cmcad_espdxf.Name = "c_cmcad_espdxf"
        Me.c_cmcad_espdxf.Size = New System.Drawing.Size(127, 22)
        Me.c_cmcad_espdxf.Text = "Salva DXF"
        '
        'c_pan3
        '
        Me.c_pan3.Controls.Add(Me.c_scax)
        Me.c_pan3.Controls.Add(Me.c_trat)
        Me.c_pan3.Controls.Add(Me.c_tipgra)
        Me.c_pan3.Controls.Add(Me.c_parz)
        Me.c_pan3.Controls.Add(Me.c_coelin)
        Me.c_pan3.Controls.Add(Me.c_coetes)
        Me.c_pan3.Controls.Add(Me.c_ncs)
        Me.c_pan3.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_pan3.Location = New System.Drawing.Point(0, 110)
        Me.c_pan3.Name = "c_pan3"
        Me.c_pan3.Size = New System.Drawing.Size(600, 32)
        Me.c_pan3.TabIndex = 4
        '
        'c_scax
        '
        Me.c_scax.DecimalPlaces = 2
        Me.c_scax.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_scax.Location = New System.Drawing.Point(261, 6)
        Me.c_scax.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.c_scax.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_scax.Name = "c_scax"
        Me.c_scax.Size = New System.Drawing.Size(80, 20)
        Me.c_scax.TabIndex = 8
        Me.c_tip.SetToolTip(Me.c_scax, "Scala X")
        Me.c_scax.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'c_trat
        '
        Me.c_trat.AutoSize = True
        Me.c_trat.Checked = True
        Me.c_trat.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_trat.Location = New System.Drawing.Point(412, 7)
        Me.c_trat.Name = "c_trat"
        Me.c_trat.Size = New System.Drawing.Size(50, 17)
        Me.c_trat.TabIndex = 7
        Me.c_trat.Text = "Tratti"
        Me.c_tip.SetToolTip(Me.c_trat, "Disegna i segmenti tratteggiati")
        Me.c_trat.UseVisualStyleBackColor = True
        '
        'c_tipgra
        '
        Me.c_tipgra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_tipgra.FormattingEnabled = True
        Me.c_tipgra.Location = New System.Drawing.Point(468, 5)
        Me.c_tipgra.Name = "c_tipgra"
        Me.c_tipgra.Size = New System.Drawing.Size(121, 21)
        Me.c_tipgra.TabIndex = 6
        Me.c_tip.SetToolTip(Me.c_tipgra, "Tipo di grafico da rappresentare")
        '
        'c_parz
        '
        Me.c_parz.AutoSize = True
        Me.c_parz.Checked = True
        Me.c_parz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_parz.Location = New System.Drawing.Point(347, 7)
        Me.c_parz.Name = "c_parz"
        Me.c_parz.Size = New System.Drawing.Size(59, 17)
        Me.c_parz.TabIndex = 3
        Me.c_parz.Text = "Parziali"
        Me.c_tip.SetToolTip(Me.c_parz, "Disegna i valori parziali")
        Me.c_parz.UseVisualStyleBackColor = True
        '
        'c_coelin
        '
        Me.c_coelin.DecimalPlaces = 2
        Me.c_coelin.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_coelin.Location = New System.Drawing.Point(175, 6)
        Me.c_coelin.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.c_coelin.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_coelin.Name = "c_coelin"
        Me.c_coelin.Size = New System.Drawing.Size(80, 20)
        Me.c_coelin.TabIndex = 2
        Me.c_tip.SetToolTip(Me.c_coelin, "Coefficiente per spessore linee")
        Me.c_coelin.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'c_coetes
        '
        Me.c_coetes.DecimalPlaces = 2
        Me.c_coetes.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_coetes.Location = New System.Drawing.Point(89, 6)
        Me.c_coetes.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.c_coetes.Minimum = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_coetes.Name = "c_coetes"
        Me.c_coetes.Size = New System.Drawing.Size(80, 20)
        Me.c_coetes.TabIndex = 1
        Me.c_tip.SetToolTip(Me.c_coetes, "Coefficiente per dimensione testi")
        Me.c_coetes.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'c_ncs
        '
        Me.c_ncs.Location = New System.Drawing.Point(3, 6)
        Me.c_ncs.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.c_ncs.Name = "c_ncs"
        Me.c_ncs.Size = New System.Drawing.Size(80, 20)
        Me.c_ncs.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_ncs, "Numero di decimali")
        Me.c_ncs.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'c_sfd
        '
        '
        'CtrMas2Traiettorie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_spl0)
        Me.Name = "CtrMas2Traiettorie"
        Me.Size = New System.Drawing.Size(600, 450)
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel2.ResumeLayout(False)
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl0.ResumeLayout(False)
        Me.c_pan0.ResumeLayout(False)
        Me.c_pan0.PerformLayout()
        Me.c_spl1.Panel1.ResumeLayout(False)
        Me.c_spl1.Panel2.ResumeLayout(False)
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl1.ResumeLayout(False)
        Me.c_pan1.ResumeLayout(False)
        Me.c_pan1.PerformLayout()
        Me.c_pan2.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_cmcad.ResumeLayout(False)
        Me.c_pan3.ResumeLayout(False)
        Me.c_pan3.PerformLayout()
        CType(Me.c_scax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_coelin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_coetes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_ncs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_spl0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_tra As MideVan.CtrGriStringhe
    Friend WithEvents c_dat As MideVan.CtrGriStringhe
    Friend WithEvents c_pan0 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_pan1 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_spl1 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_cad As MideVan.CtrMiniCad
    Friend WithEvents c_pan2 As System.Windows.Forms.Panel
    Friend WithEvents c_pan3 As System.Windows.Forms.Panel
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_ncs As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_coetes As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_coelin As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_parz As System.Windows.Forms.CheckBox
    Friend WithEvents c_tipgra As System.Windows.Forms.ComboBox
    Friend WithEvents c_trat As System.Windows.Forms.CheckBox
    Friend WithEvents c_sfd As System.Windows.Forms.SaveFileDialog
    Friend WithEvents c_cmcad As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents c_cmcad_ott As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcad_espjpg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcad_espdxf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcad_appjpg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_scax As System.Windows.Forms.NumericUpDown

End Class
