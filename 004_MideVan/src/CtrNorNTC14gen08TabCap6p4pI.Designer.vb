<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC14gen08TabCap6p4pI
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC14gen08TabCap6p4pI))
        Me.c_tablay = New System.Windows.Forms.TableLayoutPanel
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.c_r1_cp = New MideVan.CtrNumero
        Me.c_r2_cp = New MideVan.CtrNumero
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.c_r3_cp = New MideVan.CtrNumero
        Me.Label1 = New System.Windows.Forms.Label
        Me.c_r1_sc = New MideVan.CtrNumero
        Me.c_r2_sc = New MideVan.CtrNumero
        Me.c_r3_sc = New MideVan.CtrNumero
        Me.c_tablay.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_tablay
        '
        Me.c_tablay.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.c_tablay.ColumnCount = 4
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.Controls.Add(Me.Label5, 0, 2)
        Me.c_tablay.Controls.Add(Me.Label4, 0, 1)
        Me.c_tablay.Controls.Add(Me.c_r1_cp, 1, 1)
        Me.c_tablay.Controls.Add(Me.c_r2_cp, 2, 1)
        Me.c_tablay.Controls.Add(Me.Label3, 2, 0)
        Me.c_tablay.Controls.Add(Me.Label2, 1, 0)
        Me.c_tablay.Controls.Add(Me.Label8, 0, 0)
        Me.c_tablay.Controls.Add(Me.c_r3_cp, 3, 1)
        Me.c_tablay.Controls.Add(Me.Label1, 3, 0)
        Me.c_tablay.Controls.Add(Me.c_r1_sc, 1, 2)
        Me.c_tablay.Controls.Add(Me.c_r2_sc, 2, 2)
        Me.c_tablay.Controls.Add(Me.c_r3_sc, 3, 2)
        Me.c_tablay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tablay.Location = New System.Drawing.Point(0, 0)
        Me.c_tablay.Name = "c_tablay"
        Me.c_tablay.Padding = New System.Windows.Forms.Padding(1)
        Me.c_tablay.RowCount = 3
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.c_tablay.Size = New System.Drawing.Size(231, 81)
        Me.c_tablay.TabIndex = 24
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
        Me.Label5.TabIndex = 30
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
        'c_r1_cp
        '
        Me.c_r1_cp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_cp.Location = New System.Drawing.Point(62, 31)
        Me.c_r1_cp.Name = "c_r1_cp"
        Me.c_r1_cp.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0R)
        Me.c_r1_cp.Size = New System.Drawing.Size(50, 20)
        Me.c_r1_cp.TabIndex = 0
        '
        'c_r2_cp
        '
        Me.c_r2_cp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_cp.Location = New System.Drawing.Point(119, 31)
        Me.c_r2_cp.Name = "c_r2_cp"
        Me.c_r2_cp.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0R)
        Me.c_r2_cp.Size = New System.Drawing.Size(50, 20)
        Me.c_r2_cp.TabIndex = 1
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
        Me.Label3.Text = "R2"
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
        Me.Label2.Text = "R1"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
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
        'c_r3_cp
        '
        Me.c_r3_cp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_cp.Location = New System.Drawing.Point(176, 31)
        Me.c_r3_cp.Name = "c_r3_cp"
        Me.c_r3_cp.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0R)
        Me.c_r3_cp.Size = New System.Drawing.Size(50, 20)
        Me.c_r3_cp.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label1.Location = New System.Drawing.Point(176, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(50, 25)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "R3"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'c_r1_sc
        '
        Me.c_r1_sc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r1_sc.Location = New System.Drawing.Point(62, 57)
        Me.c_r1_sc.Name = "c_r1_sc"
        Me.c_r1_sc.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0R)
        Me.c_r1_sc.Size = New System.Drawing.Size(50, 20)
        Me.c_r1_sc.TabIndex = 27
        '
        'c_r2_sc
        '
        Me.c_r2_sc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r2_sc.Location = New System.Drawing.Point(119, 57)
        Me.c_r2_sc.Name = "c_r2_sc"
        Me.c_r2_sc.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0R)
        Me.c_r2_sc.Size = New System.Drawing.Size(50, 20)
        Me.c_r2_sc.TabIndex = 28
        '
        'c_r3_sc
        '
        Me.c_r3_sc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_sc.Location = New System.Drawing.Point(176, 57)
        Me.c_r3_sc.Name = "c_r3_sc"
        Me.c_r3_sc.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuna, 1.0R)
        Me.c_r3_sc.Size = New System.Drawing.Size(50, 20)
        Me.c_r3_sc.TabIndex = 29
        '
        'CtrNorNTC14gen08TabCap6p4pI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_tablay)
        Me.Name = "CtrNorNTC14gen08TabCap6p4pI"
        Me.Size = New System.Drawing.Size(231, 81)
        Me.c_tablay.ResumeLayout(False)
        Me.c_tablay.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_tablay As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_r1_cp As MideVan.CtrNumero
    Friend WithEvents c_r2_cp As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_r3_cp As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_r1_sc As MideVan.CtrNumero
    Friend WithEvents c_r2_sc As MideVan.CtrNumero
    Friend WithEvents c_r3_sc As MideVan.CtrNumero

End Class
