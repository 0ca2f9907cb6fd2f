<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC17gen18TabCap6p4pII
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC17gen18TabCap6p4pII))
        Me.c_tablay = New System.Windows.Forms.TableLayoutPanel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.c_r3_gste = New MideVan.CtrNumero()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.c_r3_gtce = New MideVan.CtrNumero()
        Me.c_r3_gsce = New MideVan.CtrNumero()
        Me.c_r3_gsti = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_r3_gbce = New MideVan.CtrNumero()
        Me.c_r3_gtci = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_r3_gsci = New MideVan.CtrNumero()
        Me.c_r3_gbci = New MideVan.CtrNumero()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_r3_gstt = New MideVan.CtrNumero()
        Me.c_r3_gtct = New MideVan.CtrNumero()
        Me.c_r3_gsct = New MideVan.CtrNumero()
        Me.c_r3_gbct = New MideVan.CtrNumero()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.c_tablay.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_tablay
        '
        Me.c_tablay.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.c_tablay.ColumnCount = 4
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 10.0!))
        Me.c_tablay.Controls.Add(Me.Label18, 0, 0)
        Me.c_tablay.Controls.Add(Me.Label17, 3, 0)
        Me.c_tablay.Controls.Add(Me.Label12, 3, 1)
        Me.c_tablay.Controls.Add(Me.Label16, 2, 0)
        Me.c_tablay.Controls.Add(Me.c_r3_gste, 3, 5)
        Me.c_tablay.Controls.Add(Me.Label15, 1, 0)
        Me.c_tablay.Controls.Add(Me.c_r3_gstt, 2, 5)
        Me.c_tablay.Controls.Add(Me.c_r3_gtce, 3, 4)
        Me.c_tablay.Controls.Add(Me.Label11, 2, 1)
        Me.c_tablay.Controls.Add(Me.c_r3_gsce, 3, 3)
        Me.c_tablay.Controls.Add(Me.c_r3_gsti, 1, 5)
        Me.c_tablay.Controls.Add(Me.Label4, 1, 1)
        Me.c_tablay.Controls.Add(Me.c_r3_gbce, 3, 2)
        Me.c_tablay.Controls.Add(Me.c_r3_gtct, 2, 4)
        Me.c_tablay.Controls.Add(Me.c_r3_gsct, 2, 3)
        Me.c_tablay.Controls.Add(Me.c_r3_gbct, 2, 2)
        Me.c_tablay.Controls.Add(Me.c_r3_gtci, 1, 4)
        Me.c_tablay.Controls.Add(Me.Label1, 0, 5)
        Me.c_tablay.Controls.Add(Me.c_r3_gsci, 1, 3)
        Me.c_tablay.Controls.Add(Me.c_r3_gbci, 1, 2)
        Me.c_tablay.Controls.Add(Me.Label7, 0, 4)
        Me.c_tablay.Controls.Add(Me.Label5, 0, 2)
        Me.c_tablay.Controls.Add(Me.Label6, 0, 3)
        Me.c_tablay.Controls.Add(Me.Label8, 0, 1)
        Me.c_tablay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tablay.Location = New System.Drawing.Point(0, 0)
        Me.c_tablay.Name = "c_tablay"
        Me.c_tablay.Padding = New System.Windows.Forms.Padding(1)
        Me.c_tablay.RowCount = 6
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 16.66667!))
        Me.c_tablay.Size = New System.Drawing.Size(583, 161)
        Me.c_tablay.TabIndex = 23
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.Location = New System.Drawing.Point(5, 2)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(138, 25)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Palo"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label17.Location = New System.Drawing.Point(440, 2)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(138, 25)
        Me.Label17.TabIndex = 43
        Me.Label17.Text = "Elica continua"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label12.Location = New System.Drawing.Point(440, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(138, 25)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "R3"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label16.Location = New System.Drawing.Point(295, 2)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(138, 25)
        Me.Label16.TabIndex = 42
        Me.Label16.Text = "Trivellato"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'c_r3_gste
        '
        Me.c_r3_gste.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gste.Location = New System.Drawing.Point(440, 135)
        Me.c_r3_gste.Name = "c_r3_gste"
        Me.c_r3_gste.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gste.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gste.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gste.TabIndex = 35
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label15.Location = New System.Drawing.Point(150, 2)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(138, 25)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "Infisso"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'c_r3_gtce
        '
        Me.c_r3_gtce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gtce.Location = New System.Drawing.Point(440, 109)
        Me.c_r3_gtce.Name = "c_r3_gtce"
        Me.c_r3_gtce.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gtce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gtce.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gtce.TabIndex = 32
        '
        'c_r3_gsce
        '
        Me.c_r3_gsce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gsce.Location = New System.Drawing.Point(440, 83)
        Me.c_r3_gsce.Name = "c_r3_gsce"
        Me.c_r3_gsce.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gsce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gsce.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gsce.TabIndex = 29
        '
        'c_r3_gsti
        '
        Me.c_r3_gsti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gsti.Location = New System.Drawing.Point(150, 135)
        Me.c_r3_gsti.Name = "c_r3_gsti"
        Me.c_r3_gsti.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gsti.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gsti.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gsti.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label4.Location = New System.Drawing.Point(150, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(138, 25)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "R3"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'c_r3_gbce
        '
        Me.c_r3_gbce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gbce.Location = New System.Drawing.Point(440, 57)
        Me.c_r3_gbce.Name = "c_r3_gbce"
        Me.c_r3_gbce.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gbce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gbce.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gbce.TabIndex = 26
        '
        'c_r3_gtci
        '
        Me.c_r3_gtci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gtci.Location = New System.Drawing.Point(150, 109)
        Me.c_r3_gtci.Name = "c_r3_gtci"
        Me.c_r3_gtci.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gtci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gtci.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gtci.TabIndex = 8
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(5, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(138, 27)
        Me.Label1.TabIndex = 23
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_r3_gsci
        '
        Me.c_r3_gsci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gsci.Location = New System.Drawing.Point(150, 83)
        Me.c_r3_gsci.Name = "c_r3_gsci"
        Me.c_r3_gsci.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gsci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gsci.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gsci.TabIndex = 5
        '
        'c_r3_gbci
        '
        Me.c_r3_gbci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gbci.Location = New System.Drawing.Point(150, 57)
        Me.c_r3_gbci.Name = "c_r3_gbci"
        Me.c_r3_gbci.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gbci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gbci.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gbci.TabIndex = 2
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(5, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(138, 25)
        Me.Label7.TabIndex = 22
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(5, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(138, 25)
        Me.Label5.TabIndex = 23
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(5, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(138, 25)
        Me.Label6.TabIndex = 24
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(5, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(138, 25)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Simbolo"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_r3_gstt
        '
        Me.c_r3_gstt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gstt.Location = New System.Drawing.Point(295, 135)
        Me.c_r3_gstt.Name = "c_r3_gstt"
        Me.c_r3_gstt.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gstt.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gstt.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gstt.TabIndex = 23
        '
        'c_r3_gtct
        '
        Me.c_r3_gtct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gtct.Location = New System.Drawing.Point(295, 109)
        Me.c_r3_gtct.Name = "c_r3_gtct"
        Me.c_r3_gtct.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gtct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gtct.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gtct.TabIndex = 20
        '
        'c_r3_gsct
        '
        Me.c_r3_gsct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gsct.Location = New System.Drawing.Point(295, 83)
        Me.c_r3_gsct.Name = "c_r3_gsct"
        Me.c_r3_gsct.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gsct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gsct.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gsct.TabIndex = 17
        '
        'c_r3_gbct
        '
        Me.c_r3_gbct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gbct.Location = New System.Drawing.Point(295, 57)
        Me.c_r3_gbct.Name = "c_r3_gbct"
        Me.c_r3_gbct.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, MideVan.UMis.Dimensione), CType(0, MideVan.UMis.TipoDimensione), 1.0R)
        Me.c_r3_gbct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, CType(0, Byte))
        Me.c_r3_gbct.Size = New System.Drawing.Size(138, 20)
        Me.c_r3_gbct.TabIndex = 14
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label11.Location = New System.Drawing.Point(295, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(138, 25)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "R3"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CtrNorNTC17gen18TabCap6p4pII
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_tablay)
        Me.Name = "CtrNorNTC17gen18TabCap6p4pII"
        Me.Size = New System.Drawing.Size(583, 161)
        Me.c_tablay.ResumeLayout(False)
        Me.c_tablay.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_tablay As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_r3_gsce As MideVan.CtrNumero
    Friend WithEvents c_r3_gsti As MideVan.CtrNumero
    Friend WithEvents c_r3_gbce As MideVan.CtrNumero
    Friend WithEvents c_r3_gtci As MideVan.CtrNumero
    Friend WithEvents c_r3_gsci As MideVan.CtrNumero
    Friend WithEvents c_r3_gbci As MideVan.CtrNumero
    Friend WithEvents c_r3_gste As MideVan.CtrNumero
    Friend WithEvents c_r3_gtce As MideVan.CtrNumero
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents c_r3_gstt As MideVan.CtrNumero
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents c_r3_gtct As MideVan.CtrNumero
    Friend WithEvents c_r3_gsct As MideVan.CtrNumero
    Friend WithEvents c_r3_gbct As MideVan.CtrNumero

End Class
