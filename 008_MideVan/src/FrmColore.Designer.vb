<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmColore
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

    'NOTA: la procedura che segue è necessaria per la finestra di Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmColore))
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_col = New MideVan.CtrColore()
        Me.SuspendLayout()
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(365, 231)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 1
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(446, 231)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 2
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_col
        '
        Me.c_col.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_col.ColColore = System.Drawing.Color.FromArgb(CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer), CType(CType(127, Byte), Integer))
        Me.c_col.Location = New System.Drawing.Point(12, 12)
        Me.c_col.Name = "c_col"
        Me.c_col.Size = New System.Drawing.Size(509, 213)
        Me.c_col.TabIndex = 0
        '
        'FrmColore
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(533, 266)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.c_col)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmColore"
        Me.ShowInTaskbar = False
        Me.Text = "Scelta di un colore"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_col As MideVan.CtrColore
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
End Class
