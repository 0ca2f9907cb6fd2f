<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC17gen18TabCap6p5pI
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC17gen18TabCap6p5pI))
        Me.c_tablay = New System.Windows.Forms.TableLayoutPanel()
        Me.c_r3_ri = New CtrNumero()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_r3_cp = New CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_r3_sc = New CtrNumero()
        Me.c_r3_kp = New CtrNumero()
        Me.c_tablay.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_tablay
        '
        Me.c_tablay.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.c_tablay.ColumnCount = 2
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.Controls.Add(Me.c_r3_ri, 1, 3)
        Me.c_tablay.Controls.Add(Me.Label2, 0, 3)
        Me.c_tablay.Controls.Add(Me.Label6, 0, 4)
        Me.c_tablay.Controls.Add(Me.Label5, 0, 2)
        Me.c_tablay.Controls.Add(Me.Label4, 0, 1)
        Me.c_tablay.Controls.Add(Me.Label8, 0, 0)
        Me.c_tablay.Controls.Add(Me.c_r3_cp, 1, 1)
        Me.c_tablay.Controls.Add(Me.Label1, 1, 0)
        Me.c_tablay.Controls.Add(Me.c_r3_sc, 1, 2)
        Me.c_tablay.Controls.Add(Me.c_r3_kp, 1, 4)
        Me.c_tablay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_tablay.Location = New System.Drawing.Point(0, 0)
        Me.c_tablay.Name = "c_tablay"
        Me.c_tablay.Padding = New System.Windows.Forms.Padding(1)
        Me.c_tablay.RowCount = 5
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.c_tablay.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.c_tablay.Size = New System.Drawing.Size(150, 150)
        Me.c_tablay.TabIndex = 25
        '
        'c_r3_ri
        '
        Me.c_r3_ri.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_ri.Location = New System.Drawing.Point(78, 98)
        Me.c_r3_ri.Name = "c_r3_ri"
        Me.c_r3_ri.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_r3_ri.Size = New System.Drawing.Size(67, 20)
        Me.c_r3_ri.TabIndex = 37
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(5, 95)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(66, 30)
        Me.Label2.TabIndex = 36
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(5, 126)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 22)
        Me.Label6.TabIndex = 35
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(5, 64)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 30)
        Me.Label5.TabIndex = 30
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(5, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 30)
        Me.Label4.TabIndex = 22
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label8.Location = New System.Drawing.Point(5, 2)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(66, 30)
        Me.Label8.TabIndex = 25
        Me.Label8.Text = "Simbolo"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_r3_cp
        '
        Me.c_r3_cp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_cp.Location = New System.Drawing.Point(78, 36)
        Me.c_r3_cp.Name = "c_r3_cp"
        Me.c_r3_cp.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_r3_cp.Size = New System.Drawing.Size(67, 20)
        Me.c_r3_cp.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Highlight
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.ForeColor = System.Drawing.SystemColors.HighlightText
        Me.Label1.Location = New System.Drawing.Point(78, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 30)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "R3"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'c_r3_sc
        '
        Me.c_r3_sc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_sc.Location = New System.Drawing.Point(78, 67)
        Me.c_r3_sc.Name = "c_r3_sc"
        Me.c_r3_sc.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_r3_sc.Size = New System.Drawing.Size(67, 20)
        Me.c_r3_sc.TabIndex = 29
        '
        'c_r3_kp
        '
        Me.c_r3_kp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_r3_kp.Location = New System.Drawing.Point(78, 129)
        Me.c_r3_kp.Name = "c_r3_kp"
        Me.c_r3_kp.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_r3_kp.Size = New System.Drawing.Size(67, 20)
        Me.c_r3_kp.TabIndex = 31
        '
        'CtrNorNTC17gen18TabCap6p5pI
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_tablay)
        Me.Name = "CtrNorNTC17gen18TabCap6p5pI"
        Me.c_tablay.ResumeLayout(False)
        Me.c_tablay.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_tablay As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_r3_cp As CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_r3_sc As CtrNumero
    Friend WithEvents c_r3_kp As CtrNumero
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_r3_ri As CtrNumero
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
