<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC17gen18TabCap6p2pII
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
    'Non modificarla con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC17gen18TabCap6p2pII))
        Me.c_tablay = New System.Windows.Forms.TableLayoutPanel()
        Me.c_m2_ggt = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_m1_ggt = New MideVan.CtrNumero()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_m1_gqu = New MideVan.CtrNumero()
        Me.c_m1_gsu = New MideVan.CtrNumero()
        Me.c_m1_gcoe = New MideVan.CtrNumero()
        Me.c_m1_gfi = New MideVan.CtrNumero()
        Me.c_m2_gqu = New MideVan.CtrNumero()
        Me.c_m2_gsu = New MideVan.CtrNumero()
        Me.c_m2_gcoe = New MideVan.CtrNumero()
        Me.c_m2_gfi = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_tablay.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_tablay
        '
        Me.c_tablay.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.c_tablay.ColumnCount = 3
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.c_tablay.Controls.Add(Me.c_m2_ggt, 2, 5)
        Me.c_tablay.Controls.Add(Me.Label1, 0, 5)
        Me.c_tablay.Controls.Add(Me.c_m1_ggt, 1, 5)
        Me.c_tablay.Controls.Add(Me.Label7, 0, 4)
        Me.c_tablay.Controls.Add(Me.Label5, 0, 2)
        Me.c_tablay.Controls.Add(Me.Label4, 0, 1)
        Me.c_tablay.Controls.Add(Me.c_m1_gqu, 1, 4)
        Me.c_tablay.Controls.Add(Me.c_m1_gsu, 1, 3)
        Me.c_tablay.Controls.Add(Me.c_m1_gcoe, 1, 2)
        Me.c_tablay.Controls.Add(Me.c_m1_gfi, 1, 1)
        Me.c_tablay.Controls.Add(Me.c_m2_gqu, 2, 4)
        Me.c_tablay.Controls.Add(Me.c_m2_gsu, 2, 3)
        Me.c_tablay.Controls.Add(Me.c_m2_gcoe, 2, 2)
        Me.c_tablay.Controls.Add(Me.c_m2_gfi, 2, 1)
        Me.c_tablay.Controls.Add(Me.Label3, 2, 0)
        Me.c_tablay.Controls.Add(Me.Label2, 1, 0)
        Me.c_tablay.Controls.Add(Me.Label6, 0, 3)
        Me.c_tablay.Controls.Add(Me.Label8, 0, 0)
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
        Me.c_tablay.Size = New System.Drawing.Size(174, 161)
        Me.c_tablay.TabIndex = 22
        '
        'c_m2_ggt
        '
        Me.c_m2_ggt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m2_ggt.Location = New System.Drawing.Point(119, 135)
        Me.c_m2_ggt.Name = "c_m2_ggt"
        Me.c_m2_ggt.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m2_ggt.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m2_ggt.Size = New System.Drawing.Size(50, 20)
        Me.c_m2_ggt.TabIndex = 9
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(5, 132)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 27)
        Me.Label1.TabIndex = 23
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_m1_ggt
        '
        Me.c_m1_ggt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m1_ggt.Location = New System.Drawing.Point(62, 135)
        Me.c_m1_ggt.Name = "c_m1_ggt"
        Me.c_m1_ggt.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m1_ggt.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m1_ggt.Size = New System.Drawing.Size(50, 20)
        Me.c_m1_ggt.TabIndex = 8
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(5, 106)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(50, 25)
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
        Me.Label5.Size = New System.Drawing.Size(50, 25)
        Me.Label5.TabIndex = 23
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(5, 28)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(50, 25)
        Me.Label4.TabIndex = 22
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_m1_gqu
        '
        Me.c_m1_gqu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m1_gqu.Location = New System.Drawing.Point(62, 109)
        Me.c_m1_gqu.Name = "c_m1_gqu"
        Me.c_m1_gqu.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m1_gqu.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m1_gqu.Size = New System.Drawing.Size(50, 20)
        Me.c_m1_gqu.TabIndex = 6
        '
        'c_m1_gsu
        '
        Me.c_m1_gsu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m1_gsu.Location = New System.Drawing.Point(62, 83)
        Me.c_m1_gsu.Name = "c_m1_gsu"
        Me.c_m1_gsu.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m1_gsu.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m1_gsu.Size = New System.Drawing.Size(50, 20)
        Me.c_m1_gsu.TabIndex = 4
        '
        'c_m1_gcoe
        '
        Me.c_m1_gcoe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m1_gcoe.Location = New System.Drawing.Point(62, 57)
        Me.c_m1_gcoe.Name = "c_m1_gcoe"
        Me.c_m1_gcoe.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m1_gcoe.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m1_gcoe.Size = New System.Drawing.Size(50, 20)
        Me.c_m1_gcoe.TabIndex = 2
        '
        'c_m1_gfi
        '
        Me.c_m1_gfi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m1_gfi.Location = New System.Drawing.Point(62, 31)
        Me.c_m1_gfi.Name = "c_m1_gfi"
        Me.c_m1_gfi.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m1_gfi.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m1_gfi.Size = New System.Drawing.Size(50, 20)
        Me.c_m1_gfi.TabIndex = 0
        '
        'c_m2_gqu
        '
        Me.c_m2_gqu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m2_gqu.Location = New System.Drawing.Point(119, 109)
        Me.c_m2_gqu.Name = "c_m2_gqu"
        Me.c_m2_gqu.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m2_gqu.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m2_gqu.Size = New System.Drawing.Size(50, 20)
        Me.c_m2_gqu.TabIndex = 7
        '
        'c_m2_gsu
        '
        Me.c_m2_gsu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m2_gsu.Location = New System.Drawing.Point(119, 83)
        Me.c_m2_gsu.Name = "c_m2_gsu"
        Me.c_m2_gsu.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m2_gsu.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m2_gsu.Size = New System.Drawing.Size(50, 20)
        Me.c_m2_gsu.TabIndex = 5
        '
        'c_m2_gcoe
        '
        Me.c_m2_gcoe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m2_gcoe.Location = New System.Drawing.Point(119, 57)
        Me.c_m2_gcoe.Name = "c_m2_gcoe"
        Me.c_m2_gcoe.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m2_gcoe.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m2_gcoe.Size = New System.Drawing.Size(50, 20)
        Me.c_m2_gcoe.TabIndex = 3
        '
        'c_m2_gfi
        '
        Me.c_m2_gfi.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_m2_gfi.Location = New System.Drawing.Point(119, 31)
        Me.c_m2_gfi.Name = "c_m2_gfi"
        Me.c_m2_gfi.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_m2_gfi.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_m2_gfi.Size = New System.Drawing.Size(50, 20)
        Me.c_m2_gfi.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label3.Location = New System.Drawing.Point(119, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 25)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "M2"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label2.Location = New System.Drawing.Point(62, 2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 25)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "M1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(5, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(50, 25)
        Me.Label6.TabIndex = 24
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(5, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 25)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Simbolo"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtrNorNTC17gen18TabCap6p2pII
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_tablay)
        Me.Name = "CtrNorNTC17gen18TabCap6p2pII"
        Me.Size = New System.Drawing.Size(174, 161)
        Me.c_tablay.ResumeLayout(False)
        Me.c_tablay.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_tablay As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_m1_gqu As MideVan.CtrNumero
    Friend WithEvents c_m1_gsu As MideVan.CtrNumero
    Friend WithEvents c_m1_gcoe As MideVan.CtrNumero
    Friend WithEvents c_m1_gfi As MideVan.CtrNumero
    Friend WithEvents c_m2_gqu As MideVan.CtrNumero
    Friend WithEvents c_m2_gsu As MideVan.CtrNumero
    Friend WithEvents c_m2_gcoe As MideVan.CtrNumero
    Friend WithEvents c_m2_gfi As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_m2_ggt As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_m1_ggt As MideVan.CtrNumero
    Friend WithEvents Label8 As System.Windows.Forms.Label

End Class
