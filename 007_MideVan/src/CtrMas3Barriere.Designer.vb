<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrMas3Barriere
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrMas3Barriere))
        Me.c_spl0 = New System.Windows.Forms.SplitContainer
        Me.c_pan0 = New System.Windows.Forms.Panel
        Me.c_bar = New MideVan.CtrGriStringhe
        Me.Label1 = New System.Windows.Forms.Label
        Me.c_pan1 = New System.Windows.Forms.Panel
        Me.c_tab0 = New System.Windows.Forms.TabControl
        Me.c_tab0_0 = New System.Windows.Forms.TabPage
        Me.c_cad = New MideVan.CtrMiniCad
        Me.c_cmcad = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.c_cmcad_ott = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.c_cmcad_espjpg = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcad_appjpg = New System.Windows.Forms.ToolStripMenuItem
        Me.c_cmcad_espdxf = New System.Windows.Forms.ToolStripMenuItem
        Me.c_tab0_1 = New System.Windows.Forms.TabPage
        Me.c_web = New System.Windows.Forms.WebBrowser
        Me.c_iml_tab0 = New System.Windows.Forms.ImageList(Me.components)
        Me.c_pan2 = New System.Windows.Forms.Panel
        Me.c_tipgra = New System.Windows.Forms.ComboBox
        Me.c_coelin = New System.Windows.Forms.NumericUpDown
        Me.c_coetes = New System.Windows.Forms.NumericUpDown
        Me.c_ncs = New System.Windows.Forms.NumericUpDown
        Me.c_tim = New System.Windows.Forms.Timer(Me.components)
        Me.c_sfd = New System.Windows.Forms.SaveFileDialog
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        Me.c_pan0.SuspendLayout()
        Me.c_pan1.SuspendLayout()
        Me.c_tab0.SuspendLayout()
        Me.c_tab0_0.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_cmcad.SuspendLayout()
        Me.c_tab0_1.SuspendLayout()
        Me.c_pan2.SuspendLayout()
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
        Me.c_spl0.Panel2.Controls.Add(Me.c_pan1)
        Me.c_spl0.Size = New System.Drawing.Size(600, 450)
        Me.c_spl0.SplitterDistance = 150
        Me.c_spl0.TabIndex = 1
        '
        'c_pan0
        '
        Me.c_pan0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_pan0.Controls.Add(Me.c_bar)
        Me.c_pan0.Controls.Add(Me.Label1)
        Me.c_pan0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan0.Location = New System.Drawing.Point(0, 0)
        Me.c_pan0.Name = "c_pan0"
        Me.c_pan0.Size = New System.Drawing.Size(600, 150)
        Me.c_pan0.TabIndex = 1
        '
        'c_bar
        '
        Me.c_bar.AutoScroll = True
        Me.c_bar.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_bar.BackColor = System.Drawing.SystemColors.Window
        Me.c_bar.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_bar.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_bar.GriBloccaIntestazione = True
        Me.c_bar.GriMostraSempreSelezione = True
        Me.c_bar.Location = New System.Drawing.Point(0, 13)
        Me.c_bar.Name = "c_bar"
        Me.c_bar.Size = New System.Drawing.Size(598, 135)
        Me.c_bar.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(103, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Elenco delle barriere"
        '
        'c_pan1
        '
        Me.c_pan1.Controls.Add(Me.c_tab0)
        Me.c_pan1.Controls.Add(Me.c_pan2)
        Me.c_pan1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan1.Location = New System.Drawing.Point(0, 0)
        Me.c_pan1.Name = "c_pan1"
        Me.c_pan1.Size = New System.Drawing.Size(600, 296)
        Me.c_pan1.TabIndex = 4
        '
        'c_tab0
        '
        Me.c_tab0.Controls.Add(Me.c_tab0_0)
        Me.c_tab0.Controls.Add(Me.c_tab0_1)
        Me.c_tab0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tab0.ImageList = Me.c_iml_tab0
        Me.c_tab0.Location = New System.Drawing.Point(0, 0)
        Me.c_tab0.Name = "c_tab0"
        Me.c_tab0.SelectedIndex = 0
        Me.c_tab0.Size = New System.Drawing.Size(600, 264)
        Me.c_tab0.TabIndex = 3
        '
        'c_tab0_0
        '
        Me.c_tab0_0.Controls.Add(Me.c_cad)
        Me.c_tab0_0.ImageIndex = 0
        Me.c_tab0_0.Location = New System.Drawing.Point(4, 23)
        Me.c_tab0_0.Name = "c_tab0_0"
        Me.c_tab0_0.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab0_0.Size = New System.Drawing.Size(592, 237)
        Me.c_tab0_0.TabIndex = 0
        Me.c_tab0_0.Text = "Grafici"
        Me.c_tab0_0.UseVisualStyleBackColor = True
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadNodiDistanza = 15
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.CadTrappolaDistanza = 15
        Me.c_cad.ContextMenuStrip = Me.c_cmcad
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(3, 3)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(586, 231)
        Me.c_cad.TabIndex = 2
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
        'c_tab0_1
        '
        Me.c_tab0_1.Controls.Add(Me.c_web)
        Me.c_tab0_1.ImageIndex = 1
        Me.c_tab0_1.Location = New System.Drawing.Point(4, 23)
        Me.c_tab0_1.Name = "c_tab0_1"
        Me.c_tab0_1.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab0_1.Size = New System.Drawing.Size(592, 237)
        Me.c_tab0_1.TabIndex = 1
        Me.c_tab0_1.Text = "Tabelle"
        Me.c_tab0_1.UseVisualStyleBackColor = True
        '
        'c_web
        '
        Me.c_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_web.Location = New System.Drawing.Point(3, 3)
        Me.c_web.MinimumSize = New System.Drawing.Size(20, 20)
        Me.c_web.Name = "c_web"
        Me.c_web.Size = New System.Drawing.Size(586, 231)
        Me.c_web.TabIndex = 1
        '
        'c_iml_tab0
        '
        Me.c_iml_tab0.ImageStream = CType(resources.GetObject("c_iml_tab0.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_iml_tab0.TransparentColor = System.Drawing.Color.Transparent
        Me.c_iml_tab0.Images.SetKeyName(0, "palette2.png")
        Me.c_iml_tab0.Images.SetKeyName(1, "table_ok.png")
        '
        'c_pan2
        '
        Me.c_pan2.Controls.Add(Me.c_tipgra)
        Me.c_pan2.Controls.Add(Me.c_coelin)
        Me.c_pan2.Controls.Add(Me.c_coetes)
        Me.c_pan2.Controls.Add(Me.c_ncs)
        Me.c_pan2.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_pan2.Location = New System.Drawing.Point(0, 264)
        Me.c_pan2.Name = "c_pan2"
        Me.c_pan2.Size = New System.Drawing.Size(600, 32)
        Me.c_pan2.TabIndex = 6
        '
        'c_tipgra
        '
        Me.c_tipgra.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_tipgra.FormattingEnabled = True
        Me.c_tipgra.Location = New System.Drawing.Point(261, 5)
        Me.c_tipgra.Name = "c_tipgra"
        Me.c_tipgra.Size = New System.Drawing.Size(121, 21)
        Me.c_tipgra.TabIndex = 6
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
        Me.c_coetes.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'c_ncs
        '
        Me.c_ncs.Location = New System.Drawing.Point(3, 6)
        Me.c_ncs.Maximum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.c_ncs.Name = "c_ncs"
        Me.c_ncs.Size = New System.Drawing.Size(80, 20)
        Me.c_ncs.TabIndex = 0
        Me.c_ncs.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'c_tim
        '
        '
        'CtrMas3Barriere
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_spl0)
        Me.Name = "CtrMas3Barriere"
        Me.Size = New System.Drawing.Size(600, 450)
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel2.ResumeLayout(False)
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl0.ResumeLayout(False)
        Me.c_pan0.ResumeLayout(False)
        Me.c_pan0.PerformLayout()
        Me.c_pan1.ResumeLayout(False)
        Me.c_tab0.ResumeLayout(False)
        Me.c_tab0_0.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_cmcad.ResumeLayout(False)
        Me.c_tab0_1.ResumeLayout(False)
        Me.c_pan2.ResumeLayout(False)
        CType(Me.c_coelin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_coetes, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_ncs, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_spl0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_bar As MideVan.CtrGriStringhe
    Friend WithEvents c_cad As MideVan.CtrMiniCad
    Friend WithEvents c_tab0 As System.Windows.Forms.TabControl
    Friend WithEvents c_tab0_0 As System.Windows.Forms.TabPage
    Friend WithEvents c_tab0_1 As System.Windows.Forms.TabPage
    Friend WithEvents c_iml_tab0 As System.Windows.Forms.ImageList
    Friend WithEvents c_web As System.Windows.Forms.WebBrowser
    Friend WithEvents c_tim As System.Windows.Forms.Timer
    Friend WithEvents c_pan0 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_pan1 As System.Windows.Forms.Panel
    Friend WithEvents c_pan2 As System.Windows.Forms.Panel
    Friend WithEvents c_tipgra As System.Windows.Forms.ComboBox
    Friend WithEvents c_coelin As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_coetes As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_ncs As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_sfd As System.Windows.Forms.SaveFileDialog
    Friend WithEvents c_cmcad As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents c_cmcad_ott As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents c_cmcad_espjpg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcad_espdxf As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents c_cmcad_appjpg As System.Windows.Forms.ToolStripMenuItem

End Class
