<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstFrmCtlProveCpt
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
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstFrmCtlProveCpt))
        Me.c_cpt = New MideVan.CtrCtlProveCpt
        Me.c_cpt_imp = New System.Windows.Forms.Button
        Me.c_bt_ann = New System.Windows.Forms.Button
        Me.c_bt_ok = New System.Windows.Forms.Button
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel
        Me.c_cpt_spr = New System.Windows.Forms.Button
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_cpt
        '
        Me.c_cpt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.c_cpt.Location = New System.Drawing.Point(12, 12)
        Me.c_cpt.Name = "c_cpt"
        Me.c_cpt.Size = New System.Drawing.Size(810, 583)
        Me.c_cpt.TabIndex = 0
        '
        'c_cpt_imp
        '
        Me.c_cpt_imp.Image = CType(resources.GetObject("c_cpt_imp.Image"), System.Drawing.Image)
        Me.c_cpt_imp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpt_imp.Location = New System.Drawing.Point(3, 3)
        Me.c_cpt_imp.Name = "c_cpt_imp"
        Me.c_cpt_imp.Size = New System.Drawing.Size(173, 23)
        Me.c_cpt_imp.TabIndex = 23
        Me.c_cpt_imp.Text = "    Importa prove CPT da file..."
        Me.c_cpt_imp.UseVisualStyleBackColor = True
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(747, 608)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 22
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(666, 608)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 21
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FlowLayoutPanel1.Controls.Add(Me.c_cpt_imp)
        Me.FlowLayoutPanel1.Controls.Add(Me.c_cpt_spr)
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(12, 605)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(631, 30)
        Me.FlowLayoutPanel1.TabIndex = 24
        '
        'c_cpt_spr
        '
        Me.c_cpt_spr.Image = CType(resources.GetObject("c_cpt_spr.Image"), System.Drawing.Image)
        Me.c_cpt_spr.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpt_spr.Location = New System.Drawing.Point(182, 3)
        Me.c_cpt_spr.Name = "c_cpt_spr"
        Me.c_cpt_spr.Size = New System.Drawing.Size(150, 23)
        Me.c_cpt_spr.TabIndex = 24
        Me.c_cpt_spr.Text = "    Salva per relazione..."
        Me.c_cpt_spr.UseVisualStyleBackColor = True
        '
        'EstFrmCtlProveCpt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 643)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.c_cpt)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstFrmCtlProveCpt"
        Me.ShowInTaskbar = False
        Me.Text = "Elenco delle prove CPT"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_cpt As MideVan.CtrCtlProveCpt
    Friend WithEvents c_cpt_imp As System.Windows.Forms.Button
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents c_cpt_spr As System.Windows.Forms.Button
End Class
