<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstFrmCtlStratigrafie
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in  Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstFrmCtlStratigrafie))
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_str_imp = New System.Windows.Forms.Button()
        Me.c_str = New MideVan.CtrCtlStratigrafie()
        Me.c_str_rel = New System.Windows.Forms.Button()
        Me.c_sfd = New System.Windows.Forms.SaveFileDialog()
        Me.c_str_spr = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(747, 636)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 9
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(666, 636)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 8
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_str_imp
        '
        Me.c_str_imp.Image = CType(resources.GetObject("c_str_imp.Image"), System.Drawing.Image)
        Me.c_str_imp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_imp.Location = New System.Drawing.Point(3, 3)
        Me.c_str_imp.Name = "c_str_imp"
        Me.c_str_imp.Size = New System.Drawing.Size(173, 23)
        Me.c_str_imp.TabIndex = 20
        Me.c_str_imp.Text = "    Importa stratigrafie da file..."
        Me.c_str_imp.UseVisualStyleBackColor = True
        '
        'c_str
        '
        Me.c_str.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_str.Location = New System.Drawing.Point(12, 12)
        Me.c_str.Name = "c_str"
        Me.c_str.Size = New System.Drawing.Size(810, 611)
        Me.c_str.TabIndex = 7
        '
        'c_str_rel
        '
        Me.c_str_rel.Image = CType(resources.GetObject("c_str_rel.Image"), System.Drawing.Image)
        Me.c_str_rel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_rel.Location = New System.Drawing.Point(182, 3)
        Me.c_str_rel.Name = "c_str_rel"
        Me.c_str_rel.Size = New System.Drawing.Size(150, 23)
        Me.c_str_rel.TabIndex = 21
        Me.c_str_rel.Text = "    Relazione stratigrafia..."
        Me.c_str_rel.UseVisualStyleBackColor = True
        '
        'c_str_spr
        '
        Me.c_str_spr.Image = CType(resources.GetObject("c_str_spr.Image"), System.Drawing.Image)
        Me.c_str_spr.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_str_spr.Location = New System.Drawing.Point(338, 3)
        Me.c_str_spr.Name = "c_str_spr"
        Me.c_str_spr.Size = New System.Drawing.Size(150, 23)
        Me.c_str_spr.TabIndex = 22
        Me.c_str_spr.Text = "    Salva per relazione..."
        Me.c_str_spr.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.c_str_imp)
        Me.FlowLayoutPanel1.Controls.Add(Me.c_str_rel)
        Me.FlowLayoutPanel1.Controls.Add(Me.c_str_spr)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 633)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(631, 30)
        Me.FlowLayoutPanel1.TabIndex = 23
        '
        'EstFrmCtlStratigrafie
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 671)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.c_str)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstFrmCtlStratigrafie"
        Me.ShowInTaskbar = False
        Me.Text = "Elenco delle stratigrafie"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_str As MideVan.CtrCtlStratigrafie
    Friend WithEvents c_str_imp As System.Windows.Forms.Button
    Friend WithEvents c_str_rel As System.Windows.Forms.Button
    Friend WithEvents c_sfd As System.Windows.Forms.SaveFileDialog
    Friend WithEvents c_str_spr As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
End Class
