<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgImmagini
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgImmagini))
        Me.pb00_c = New System.Windows.Forms.PictureBox()
        Me.pb01_c = New System.Windows.Forms.PictureBox()
        Me.pb02_c = New System.Windows.Forms.PictureBox()
        CType(Me.pb00_c, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb01_c, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb02_c, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pb00_c
        '
        Me.pb00_c.Location = New System.Drawing.Point(138, 257)
        Me.pb00_c.Name = "pb00_c"
        Me.pb00_c.Size = New System.Drawing.Size(869, 224)
        Me.pb00_c.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb00_c.TabIndex = 5
        Me.pb00_c.TabStop = False
        '
        'pb01_c
        '
        Me.pb01_c.Image = CType(resources.GetObject("pb01_c.Image"), System.Drawing.Image)
        Me.pb01_c.Location = New System.Drawing.Point(133, 34)
        Me.pb01_c.Name = "pb01_c"
        Me.pb01_c.Size = New System.Drawing.Size(766, 509)
        Me.pb01_c.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb01_c.TabIndex = 4
        Me.pb01_c.TabStop = False
        Me.pb01_c.Visible = False
        '
        'pb02_c
        '
        Me.pb02_c.Image = CType(resources.GetObject("pb02_c.Image"), System.Drawing.Image)
        Me.pb02_c.Location = New System.Drawing.Point(1, 22)
        Me.pb02_c.Name = "pb02_c"
        Me.pb02_c.Size = New System.Drawing.Size(950, 376)
        Me.pb02_c.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb02_c.TabIndex = 3
        Me.pb02_c.TabStop = False
        Me.pb02_c.Visible = False
        '
        'DlgImmagini
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1085, 560)
        Me.Controls.Add(Me.pb01_c)
        Me.Controls.Add(Me.pb00_c)
        Me.Controls.Add(Me.pb02_c)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgImmagini"
        Me.Text = "DlgImmagini"
        CType(Me.pb00_c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb01_c, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb02_c, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pb00_c As System.Windows.Forms.PictureBox
    Friend WithEvents pb01_c As System.Windows.Forms.PictureBox
    Friend WithEvents pb02_c As System.Windows.Forms.PictureBox
End Class
