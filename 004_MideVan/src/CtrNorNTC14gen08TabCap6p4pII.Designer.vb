<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC14gen08TabCap6p4pII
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC14gen08TabCap6p4pII))
        Me.c_tablay = New System.Windows.Forms.TableLayoutPanel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.c_r3_gste = New MideVan.CtrNumero()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.c_r3_gstt = New MideVan.CtrNumero()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.c_r3_gtce = New MideVan.CtrNumero()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.c_r2_gste = New MideVan.CtrNumero()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_r3_gsce = New MideVan.CtrNumero()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.c_r3_gsti = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_r3_gbce = New MideVan.CtrNumero()
        Me.c_r3_gtct = New MideVan.CtrNumero()
        Me.c_r2_gstt = New MideVan.CtrNumero()
        Me.c_r1_gste = New MideVan.CtrNumero()
        Me.c_r2_gtce = New MideVan.CtrNumero()
        Me.c_r3_gsct = New MideVan.CtrNumero()
        Me.c_r2_gsce = New MideVan.CtrNumero()
        Me.c_r2_gsti = New MideVan.CtrNumero()
        Me.c_r2_gbce = New MideVan.CtrNumero()
        Me.c_r1_gtce = New MideVan.CtrNumero()
        Me.c_r3_gbct = New MideVan.CtrNumero()
        Me.c_r1_gsce = New MideVan.CtrNumero()
        Me.c_r3_gtci = New MideVan.CtrNumero()
        Me.c_r1_gbce = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_r1_gstt = New MideVan.CtrNumero()
        Me.c_r2_gtct = New MideVan.CtrNumero()
        Me.c_r3_gsci = New MideVan.CtrNumero()
        Me.c_r2_gsct = New MideVan.CtrNumero()
        Me.c_r1_gsti = New MideVan.CtrNumero()
        Me.c_r2_gbct = New MideVan.CtrNumero()
        Me.c_r1_gtct = New MideVan.CtrNumero()
        Me.c_r3_gbci = New MideVan.CtrNumero()
        Me.c_r1_gsct = New MideVan.CtrNumero()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_r1_gbct = New MideVan.CtrNumero()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_r1_gtci = New MideVan.CtrNumero()
        Me.c_r1_gsci = New MideVan.CtrNumero()
        Me.c_r1_gbci = New MideVan.CtrNumero()
        Me.c_r2_gtci = New MideVan.CtrNumero()
        Me.c_r2_gsci = New MideVan.CtrNumero()
        Me.c_r2_gbci = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_tablay.SuspendLayout()
        Me.SuspendLayout()
        'c_tablay
        Me.c_tablay.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.c_tablay.ColumnCount = 10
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
        Me.c_tablay.Controls.Add(Me.Label17, 7, 0)
        Me.c_tablay.Controls.Add(Me.Label12, 9, 1)
        Me.c_tablay.Controls.Add(Me.Label16, 4, 0)
        Me.c_tablay.Controls.Add(Me.c_r3_gste, 9, 5)
        Me.c_tablay.Controls.Add(Me.Label13, 8, 1)
        Me.c_tablay.Controls.Add(Me.Label15, 1, 0)
        Me.c_tablay.Controls.Add(Me.c_r3_gstt, 6, 5)
        Me.c_tablay.Controls.Add(Me.Label14, 7, 1)
        Me.c_tablay.Controls.Add(Me.c_r3_gtce, 9, 4)
        Me.c_tablay.Controls.Add(Me.Label11, 6, 1)
        Me.c_tablay.Controls.Add(Me.c_r2_gste, 8, 5)
        Me.c_tablay.Controls.Add(Me.Label10, 5, 1)
        Me.c_tablay.Controls.Add(Me.c_r3_gsce, 9, 3)
        Me.c_tablay.Controls.Add(Me.Label9, 4, 1)
        Me.c_tablay.Controls.Add(Me.c_r3_gsti, 3, 5)
        Me.c_tablay.Controls.Add(Me.Label4, 3, 1)
        Me.c_tablay.Controls.Add(Me.c_r3_gbce, 9, 2)
        Me.c_tablay.Controls.Add(Me.c_r3_gtct, 6, 4)
        Me.c_tablay.Controls.Add(Me.c_r2_gstt, 5, 5)
        Me.c_tablay.Controls.Add(Me.c_r1_gste, 7, 5)
        Me.c_tablay.Controls.Add(Me.c_r2_gtce, 8, 4)
        Me.c_tablay.Controls.Add(Me.c_r3_gsct, 6, 3)
        Me.c_tablay.Controls.Add(Me.c_r2_gsce, 8, 3)
        Me.c_tablay.Controls.Add(Me.c_r2_gsti, 2, 5)
        Me.c_tablay.Controls.Add(Me.c_r2_gbce, 8, 2)
        Me.c_tablay.Controls.Add(Me.c_r1_gtce, 7, 4)
        Me.c_tablay.Controls.Add(Me.c_r3_gbct, 6, 2)
        Me.c_tablay.Controls.Add(Me.c_r1_gsce, 7, 3)
        Me.c_tablay.Controls.Add(Me.c_r3_gtci, 3, 4)
        Me.c_tablay.Controls.Add(Me.c_r1_gbce, 7, 2)
        Me.c_tablay.Controls.Add(Me.Label1, 0, 5)
        Me.c_tablay.Controls.Add(Me.c_r1_gstt, 4, 5)
        Me.c_tablay.Controls.Add(Me.c_r2_gtct, 5, 4)
        Me.c_tablay.Controls.Add(Me.c_r3_gsci, 3, 3)
        Me.c_tablay.Controls.Add(Me.c_r2_gsct, 5, 3)
        Me.c_tablay.Controls.Add(Me.c_r1_gsti, 1, 5)
        Me.c_tablay.Controls.Add(Me.c_r2_gbct, 5, 2)
        Me.c_tablay.Controls.Add(Me.c_r1_gtct, 4, 4)
        Me.c_tablay.Controls.Add(Me.c_r3_gbci, 3, 2)
        Me.c_tablay.Controls.Add(Me.c_r1_gsct, 4, 3)
        Me.c_tablay.Controls.Add(Me.Label7, 0, 4)
        Me.c_tablay.Controls.Add(Me.c_r1_gbct, 4, 2)
        Me.c_tablay.Controls.Add(Me.Label5, 0, 2)
        Me.c_tablay.Controls.Add(Me.c_r1_gtci, 1, 4)
        Me.c_tablay.Controls.Add(Me.c_r1_gsci, 1, 3)
        Me.c_tablay.Controls.Add(Me.c_r1_gbci, 1, 2)
        Me.c_tablay.Controls.Add(Me.c_r2_gtci, 2, 4)
        Me.c_tablay.Controls.Add(Me.c_r2_gsci, 2, 3)
        Me.c_tablay.Controls.Add(Me.c_r2_gbci, 2, 2)
        Me.c_tablay.Controls.Add(Me.Label3, 2, 1)
        Me.c_tablay.Controls.Add(Me.Label2, 1, 1)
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
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label18.Location = New System.Drawing.Point(5, 2)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(51, 25)
        Me.Label18.TabIndex = 24
        Me.Label18.Text = "Palo"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.SystemColors.Highlight
        Me.c_tablay.SetColumnSpan(Me.Label17, 3)
        Me.Label17.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label17.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label17.Location = New System.Drawing.Point(411, 2)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(167, 25)
        Me.Label17.TabIndex = 43
        Me.Label17.Text = "Elica continua"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label12.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label12.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label12.Location = New System.Drawing.Point(527, 28)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(51, 25)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "R3"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.SystemColors.Highlight
        Me.c_tablay.SetColumnSpan(Me.Label16, 3)
        Me.Label16.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label16.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label16.Location = New System.Drawing.Point(237, 2)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(167, 25)
        Me.Label16.TabIndex = 42
        Me.Label16.Text = "Trivellato"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'c_r3_gste
        Me.c_r3_gste.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gste.Location = New System.Drawing.Point(527, 135)
        Me.c_r3_gste.Name = "c_r3_gste"
        Me.c_r3_gste.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gste.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gste.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gste.TabIndex = 35
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label13.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label13.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label13.Location = New System.Drawing.Point(469, 28)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(51, 25)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "R2"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.SystemColors.Highlight
        Me.c_tablay.SetColumnSpan(Me.Label15, 3)
        Me.Label15.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label15.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label15.Location = New System.Drawing.Point(63, 2)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(167, 25)
        Me.Label15.TabIndex = 41
        Me.Label15.Text = "Infisso"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'c_r3_gstt
        Me.c_r3_gstt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gstt.Location = New System.Drawing.Point(353, 135)
        Me.c_r3_gstt.Name = "c_r3_gstt"
        Me.c_r3_gstt.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gstt.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gstt.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gstt.TabIndex = 23
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label14.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label14.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label14.Location = New System.Drawing.Point(411, 28)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(51, 25)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "R1"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'c_r3_gtce
        Me.c_r3_gtce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gtce.Location = New System.Drawing.Point(527, 109)
        Me.c_r3_gtce.Name = "c_r3_gtce"
        Me.c_r3_gtce.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gtce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gtce.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gtce.TabIndex = 32
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label11.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label11.Location = New System.Drawing.Point(353, 28)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 25)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "R3"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'c_r2_gste
        Me.c_r2_gste.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gste.Location = New System.Drawing.Point(469, 135)
        Me.c_r2_gste.Name = "c_r2_gste"
        Me.c_r2_gste.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gste.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gste.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gste.TabIndex = 34
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label10.Location = New System.Drawing.Point(295, 28)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(51, 25)
        Me.Label10.TabIndex = 26
        Me.Label10.Text = "R2"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'c_r3_gsce
        Me.c_r3_gsce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gsce.Location = New System.Drawing.Point(527, 83)
        Me.c_r3_gsce.Name = "c_r3_gsce"
        Me.c_r3_gsce.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gsce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gsce.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gsce.TabIndex = 29
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label9.Location = New System.Drawing.Point(237, 28)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(51, 25)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "R1"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'c_r3_gsti
        Me.c_r3_gsti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gsti.Location = New System.Drawing.Point(179, 135)
        Me.c_r3_gsti.Name = "c_r3_gsti"
        Me.c_r3_gsti.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gsti.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gsti.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gsti.TabIndex = 11
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label4.Location = New System.Drawing.Point(179, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 25)
        Me.Label4.TabIndex = 24
        Me.Label4.Text = "R3"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'c_r3_gbce
        Me.c_r3_gbce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gbce.Location = New System.Drawing.Point(527, 57)
        Me.c_r3_gbce.Name = "c_r3_gbce"
        Me.c_r3_gbce.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gbce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gbce.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gbce.TabIndex = 26
        'c_r3_gtct
        Me.c_r3_gtct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gtct.Location = New System.Drawing.Point(353, 109)
        Me.c_r3_gtct.Name = "c_r3_gtct"
        Me.c_r3_gtct.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gtct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gtct.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gtct.TabIndex = 20
        'c_r2_gstt
        Me.c_r2_gstt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gstt.Location = New System.Drawing.Point(295, 135)
        Me.c_r2_gstt.Name = "c_r2_gstt"
        Me.c_r2_gstt.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gstt.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gstt.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gstt.TabIndex = 22
        'c_r1_gste
        Me.c_r1_gste.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gste.Location = New System.Drawing.Point(411, 135)
        Me.c_r1_gste.Name = "c_r1_gste"
        Me.c_r1_gste.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gste.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gste.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gste.TabIndex = 33
        'c_r2_gtce
        Me.c_r2_gtce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gtce.Location = New System.Drawing.Point(469, 109)
        Me.c_r2_gtce.Name = "c_r2_gtce"
        Me.c_r2_gtce.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gtce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gtce.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gtce.TabIndex = 31
        'c_r3_gsct
        Me.c_r3_gsct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gsct.Location = New System.Drawing.Point(353, 83)
        Me.c_r3_gsct.Name = "c_r3_gsct"
        Me.c_r3_gsct.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gsct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gsct.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gsct.TabIndex = 17
        'c_r2_gsce
        Me.c_r2_gsce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gsce.Location = New System.Drawing.Point(469, 83)
        Me.c_r2_gsce.Name = "c_r2_gsce"
        Me.c_r2_gsce.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gsce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gsce.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gsce.TabIndex = 28
        'c_r2_gsti
        Me.c_r2_gsti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gsti.Location = New System.Drawing.Point(121, 135)
        Me.c_r2_gsti.Name = "c_r2_gsti"
        Me.c_r2_gsti.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gsti.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gsti.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gsti.TabIndex = 10
        'c_r2_gbce
        Me.c_r2_gbce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gbce.Location = New System.Drawing.Point(469, 57)
        Me.c_r2_gbce.Name = "c_r2_gbce"
        Me.c_r2_gbce.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gbce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gbce.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gbce.TabIndex = 25
        'c_r1_gtce
        Me.c_r1_gtce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gtce.Location = New System.Drawing.Point(411, 109)
        Me.c_r1_gtce.Name = "c_r1_gtce"
        Me.c_r1_gtce.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gtce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gtce.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gtce.TabIndex = 30
        'c_r3_gbct
        Me.c_r3_gbct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gbct.Location = New System.Drawing.Point(353, 57)
        Me.c_r3_gbct.Name = "c_r3_gbct"
        Me.c_r3_gbct.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gbct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gbct.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gbct.TabIndex = 14
        'c_r1_gsce
        Me.c_r1_gsce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gsce.Location = New System.Drawing.Point(411, 83)
        Me.c_r1_gsce.Name = "c_r1_gsce"
        Me.c_r1_gsce.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gsce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gsce.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gsce.TabIndex = 27
        'c_r3_gtci
        Me.c_r3_gtci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gtci.Location = New System.Drawing.Point(179, 109)
        Me.c_r3_gtci.Name = "c_r3_gtci"
        Me.c_r3_gtci.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gtci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gtci.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gtci.TabIndex = 8
        'c_r1_gbce
        Me.c_r1_gbce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gbce.Location = New System.Drawing.Point(411, 57)
        Me.c_r1_gbce.Name = "c_r1_gbce"
        Me.c_r1_gbce.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gbce.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gbce.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gbce.TabIndex = 24
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(5, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 27)
        Me.Label1.TabIndex = 23
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'c_r1_gstt
        Me.c_r1_gstt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gstt.Location = New System.Drawing.Point(237, 135)
        Me.c_r1_gstt.Name = "c_r1_gstt"
        Me.c_r1_gstt.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gstt.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gstt.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gstt.TabIndex = 21
        'c_r2_gtct
        Me.c_r2_gtct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gtct.Location = New System.Drawing.Point(295, 109)
        Me.c_r2_gtct.Name = "c_r2_gtct"
        Me.c_r2_gtct.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gtct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gtct.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gtct.TabIndex = 19
        'c_r3_gsci
        Me.c_r3_gsci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gsci.Location = New System.Drawing.Point(179, 83)
        Me.c_r3_gsci.Name = "c_r3_gsci"
        Me.c_r3_gsci.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gsci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gsci.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gsci.TabIndex = 5
        'c_r2_gsct
        Me.c_r2_gsct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gsct.Location = New System.Drawing.Point(295, 83)
        Me.c_r2_gsct.Name = "c_r2_gsct"
        Me.c_r2_gsct.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gsct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gsct.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gsct.TabIndex = 16
        'c_r1_gsti
        Me.c_r1_gsti.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gsti.Location = New System.Drawing.Point(63, 135)
        Me.c_r1_gsti.Name = "c_r1_gsti"
        Me.c_r1_gsti.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gsti.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gsti.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gsti.TabIndex = 9
        'c_r2_gbct
        Me.c_r2_gbct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gbct.Location = New System.Drawing.Point(295, 57)
        Me.c_r2_gbct.Name = "c_r2_gbct"
        Me.c_r2_gbct.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gbct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gbct.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gbct.TabIndex = 13
        'c_r1_gtct
        Me.c_r1_gtct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gtct.Location = New System.Drawing.Point(237, 109)
        Me.c_r1_gtct.Name = "c_r1_gtct"
        Me.c_r1_gtct.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gtct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gtct.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gtct.TabIndex = 18
        'c_r3_gbci
        Me.c_r3_gbci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_gbci.Location = New System.Drawing.Point(179, 57)
        Me.c_r3_gbci.Name = "c_r3_gbci"
        Me.c_r3_gbci.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r3_gbci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r3_gbci.Size = New System.Drawing.Size(51, 20)
        Me.c_r3_gbci.TabIndex = 2
        'c_r1_gsct
        Me.c_r1_gsct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gsct.Location = New System.Drawing.Point(237, 83)
        Me.c_r1_gsct.Name = "c_r1_gsct"
        Me.c_r1_gsct.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gsct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gsct.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gsct.TabIndex = 15
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(5, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(51, 25)
        Me.Label7.TabIndex = 22
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'c_r1_gbct
        Me.c_r1_gbct.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gbct.Location = New System.Drawing.Point(237, 57)
        Me.c_r1_gbct.Name = "c_r1_gbct"
        Me.c_r1_gbct.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gbct.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gbct.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gbct.TabIndex = 12
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(5, 54)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(51, 25)
        Me.Label5.TabIndex = 23
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'c_r1_gtci
        Me.c_r1_gtci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gtci.Location = New System.Drawing.Point(63, 109)
        Me.c_r1_gtci.Name = "c_r1_gtci"
        Me.c_r1_gtci.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gtci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gtci.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gtci.TabIndex = 6
        'c_r1_gsci
        Me.c_r1_gsci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gsci.Location = New System.Drawing.Point(63, 83)
        Me.c_r1_gsci.Name = "c_r1_gsci"
        Me.c_r1_gsci.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gsci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gsci.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gsci.TabIndex = 3
        'c_r1_gbci
        Me.c_r1_gbci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_gbci.Location = New System.Drawing.Point(63, 57)
        Me.c_r1_gbci.Name = "c_r1_gbci"
        Me.c_r1_gbci.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r1_gbci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r1_gbci.Size = New System.Drawing.Size(51, 20)
        Me.c_r1_gbci.TabIndex = 0
        'c_r2_gtci
        Me.c_r2_gtci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gtci.Location = New System.Drawing.Point(121, 109)
        Me.c_r2_gtci.Name = "c_r2_gtci"
        Me.c_r2_gtci.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gtci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gtci.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gtci.TabIndex = 7
        'c_r2_gsci
        Me.c_r2_gsci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gsci.Location = New System.Drawing.Point(121, 83)
        Me.c_r2_gsci.Name = "c_r2_gsci"
        Me.c_r2_gsci.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gsci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gsci.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gsci.TabIndex = 4
        'c_r2_gbci
        Me.c_r2_gbci.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_gbci.Location = New System.Drawing.Point(121, 57)
        Me.c_r2_gbci.Name = "c_r2_gbci"
        Me.c_r2_gbci.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_r2_gbci.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_r2_gbci.Size = New System.Drawing.Size(51, 20)
        Me.c_r2_gbci.TabIndex = 1
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label3.Location = New System.Drawing.Point(121, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 25)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "R2"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label2.Location = New System.Drawing.Point(63, 28)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(51, 25)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "R1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(5, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(51, 25)
        Me.Label6.TabIndex = 24
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(5, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(51, 25)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Simbolo"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'CtrNorNTC14gen08TabCap6p4pII
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_tablay)
        Me.Name = "CtrNorNTC14gen08TabCap6p4pII"
        Me.Size = New System.Drawing.Size(583, 161)
        Me.c_tablay.ResumeLayout(False)
        Me.c_tablay.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_tablay As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents c_r2_gsti As CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_r1_gsti As CtrNumero
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_r1_gtci As CtrNumero
    Friend WithEvents c_r1_gsci As CtrNumero
    Friend WithEvents c_r1_gbci As CtrNumero
    Friend WithEvents c_r2_gtci As CtrNumero
    Friend WithEvents c_r2_gsci As CtrNumero
    Friend WithEvents c_r2_gbci As CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_r3_gstt As CtrNumero
    Friend WithEvents c_r2_gste As CtrNumero
    Friend WithEvents c_r3_gsce As CtrNumero
    Friend WithEvents c_r3_gsti As CtrNumero
    Friend WithEvents c_r3_gbce As CtrNumero
    Friend WithEvents c_r3_gtct As CtrNumero
    Friend WithEvents c_r2_gstt As CtrNumero
    Friend WithEvents c_r1_gste As CtrNumero
    Friend WithEvents c_r2_gtce As CtrNumero
    Friend WithEvents c_r3_gsct As CtrNumero
    Friend WithEvents c_r2_gsce As CtrNumero
    Friend WithEvents c_r2_gbce As CtrNumero
    Friend WithEvents c_r1_gtce As CtrNumero
    Friend WithEvents c_r3_gbct As CtrNumero
    Friend WithEvents c_r1_gsce As CtrNumero
    Friend WithEvents c_r3_gtci As CtrNumero
    Friend WithEvents c_r1_gbce As CtrNumero
    Friend WithEvents c_r1_gstt As CtrNumero
    Friend WithEvents c_r2_gtct As CtrNumero
    Friend WithEvents c_r3_gsci As CtrNumero
    Friend WithEvents c_r2_gsct As CtrNumero
    Friend WithEvents c_r2_gbct As CtrNumero
    Friend WithEvents c_r1_gtct As CtrNumero
    Friend WithEvents c_r3_gbci As CtrNumero
    Friend WithEvents c_r1_gsct As CtrNumero
    Friend WithEvents c_r1_gbct As CtrNumero
    Friend WithEvents c_r3_gste As CtrNumero
    Friend WithEvents c_r3_gtce As CtrNumero
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label

End Class
