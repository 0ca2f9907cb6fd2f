<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC17gen18TabCap6p2pIII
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC17gen18TabCap6p2pIII))
        Me.c_tablay = New System.Windows.Forms.TableLayoutPanel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_upl_gqif = New MideVan.CtrNumero()
        Me.c_upl_gg2s = New MideVan.CtrNumero()
        Me.c_upl_gg2f = New MideVan.CtrNumero()
        Me.c_upl_gqis = New MideVan.CtrNumero()
        Me.c_upl_gg1s = New MideVan.CtrNumero()
        Me.c_upl_gg1f = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_tablay.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_tablay
        '
        Me.c_tablay.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.c_tablay.ColumnCount = 2
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.c_tablay.Controls.Add(Me.Label9, 0, 6)
        Me.c_tablay.Controls.Add(Me.Label8, 0, 5)
        Me.c_tablay.Controls.Add(Me.Label7, 0, 4)
        Me.c_tablay.Controls.Add(Me.Label5, 0, 2)
        Me.c_tablay.Controls.Add(Me.Label4, 0, 1)
        Me.c_tablay.Controls.Add(Me.c_upl_gqif, 1, 5)
        Me.c_tablay.Controls.Add(Me.c_upl_gg2s, 1, 4)
        Me.c_tablay.Controls.Add(Me.c_upl_gg2f, 1, 3)
        Me.c_tablay.Controls.Add(Me.c_upl_gqis, 1, 6)
        Me.c_tablay.Controls.Add(Me.c_upl_gg1s, 1, 2)
        Me.c_tablay.Controls.Add(Me.c_upl_gg1f, 1, 1)
        Me.c_tablay.Controls.Add(Me.Label1, 1, 0)
        Me.c_tablay.Controls.Add(Me.Label6, 0, 3)
        Me.c_tablay.Controls.Add(Me.Label10, 0, 0)
        Me.c_tablay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tablay.Location = New System.Drawing.Point(0, 0)
        Me.c_tablay.Name = "c_tablay"
        Me.c_tablay.Padding = New System.Windows.Forms.Padding(1)
        Me.c_tablay.RowCount = 7
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 14.28571!))
        Me.c_tablay.Size = New System.Drawing.Size(118, 187)
        Me.c_tablay.TabIndex = 22
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label9.Image = CType(resources.GetObject("Label9.Image"), System.Drawing.Image)
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Location = New System.Drawing.Point(5, 158)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(50, 27)
        Me.Label9.TabIndex = 22
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Image = CType(resources.GetObject("Label8.Image"), System.Drawing.Image)
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(5, 132)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 25)
        Me.Label8.TabIndex = 22
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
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
        'c_upl_gqif
        '
        Me.c_upl_gqif.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_upl_gqif.Location = New System.Drawing.Point(62, 135)
        Me.c_upl_gqif.Name = "c_upl_gqif"
        Me.c_upl_gqif.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1)
        Me.c_upl_gqif.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_upl_gqif.Size = New System.Drawing.Size(51, 20)
        Me.c_upl_gqif.TabIndex = 12
        '
        'c_upl_gg2s
        '
        Me.c_upl_gg2s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_upl_gg2s.Location = New System.Drawing.Point(62, 109)
        Me.c_upl_gg2s.Name = "c_upl_gg2s"
        Me.c_upl_gg2s.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1)
        Me.c_upl_gg2s.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_upl_gg2s.Size = New System.Drawing.Size(51, 20)
        Me.c_upl_gg2s.TabIndex = 9
        '
        'c_upl_gg2f
        '
        Me.c_upl_gg2f.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_upl_gg2f.Location = New System.Drawing.Point(62, 83)
        Me.c_upl_gg2f.Name = "c_upl_gg2f"
        Me.c_upl_gg2f.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1)
        Me.c_upl_gg2f.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_upl_gg2f.Size = New System.Drawing.Size(51, 20)
        Me.c_upl_gg2f.TabIndex = 6
        '
        'c_upl_gqis
        '
        Me.c_upl_gqis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_upl_gqis.Location = New System.Drawing.Point(62, 161)
        Me.c_upl_gqis.Name = "c_upl_gqis"
        Me.c_upl_gqis.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1)
        Me.c_upl_gqis.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_upl_gqis.Size = New System.Drawing.Size(51, 20)
        Me.c_upl_gqis.TabIndex = 15
        '
        'c_upl_gg1s
        '
        Me.c_upl_gg1s.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_upl_gg1s.Location = New System.Drawing.Point(62, 57)
        Me.c_upl_gg1s.Name = "c_upl_gg1s"
        Me.c_upl_gg1s.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1)
        Me.c_upl_gg1s.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_upl_gg1s.Size = New System.Drawing.Size(51, 20)
        Me.c_upl_gg1s.TabIndex = 3
        '
        'c_upl_gg1f
        '
        Me.c_upl_gg1f.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_upl_gg1f.Location = New System.Drawing.Point(62, 31)
        Me.c_upl_gg1f.Name = "c_upl_gg1f"
        Me.c_upl_gg1f.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1)
        Me.c_upl_gg1f.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, -1, 0)
        Me.c_upl_gg1f.Size = New System.Drawing.Size(51, 20)
        Me.c_upl_gg1f.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label1.Location = New System.Drawing.Point(62, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(51, 25)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "UPL"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label10.Location = New System.Drawing.Point(5, 2)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 25)
        Me.Label10.TabIndex = 25
        Me.Label10.Text = "Simbolo"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CtrNorNTC17gen18TabCap6p2pIII
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_tablay)
        Me.Name = "CtrNorNTC17gen18TabCap6p2pIII"
        Me.Size = New System.Drawing.Size(118, 187)
        Me.c_tablay.ResumeLayout(False)
        Me.c_tablay.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_tablay As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_upl_gqif As MideVan.CtrNumero
    Friend WithEvents c_upl_gg2s As MideVan.CtrNumero
    Friend WithEvents c_upl_gg2f As MideVan.CtrNumero
    Friend WithEvents c_upl_gqis As MideVan.CtrNumero
    Friend WithEvents c_upl_gg1s As MideVan.CtrNumero
    Friend WithEvents c_upl_gg1f As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label

End Class
