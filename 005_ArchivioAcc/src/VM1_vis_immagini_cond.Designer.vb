<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VM1_vis_immagini_cond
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PB_immagine_c = New System.Windows.Forms.PictureBox()
        CType(Me.PB_immagine_c, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PB_immagine_c
        '
        Me.PB_immagine_c.Location = New System.Drawing.Point(59, 65)
        Me.PB_immagine_c.Name = "PB_immagine_c"
        Me.PB_immagine_c.Size = New System.Drawing.Size(563, 334)
        Me.PB_immagine_c.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PB_immagine_c.TabIndex = 0
        Me.PB_immagine_c.TabStop = False
        '
        'VM1_vis_immagini_cond
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(739, 509)
        Me.Controls.Add(Me.PB_immagine_c)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VM1_vis_immagini_cond"
        Me.Text = "VM1_vis_immagini_cond"
        CType(Me.PB_immagine_c, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PB_immagine_c As System.Windows.Forms.PictureBox
End Class
