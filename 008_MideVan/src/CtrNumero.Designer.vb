<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNumero
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.c_btn = New System.Windows.Forms.Panel
        Me.c_txt = New System.Windows.Forms.TextBox
        Me.c_tooltip = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'c_btn
        '
        Me.c_btn.Dock = System.Windows.Forms.DockStyle.Right
        Me.c_btn.Location = New System.Drawing.Point(56, 0)
        Me.c_btn.Name = "c_btn"
        Me.c_btn.Size = New System.Drawing.Size(16, 24)
        Me.c_btn.TabIndex = 0
        '
        'c_txt
        '
        Me.c_txt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_txt.Location = New System.Drawing.Point(0, 0)
        Me.c_txt.Name = "c_txt"
        Me.c_txt.Size = New System.Drawing.Size(56, 20)
        Me.c_txt.TabIndex = 1
        '
        'c_tooltip
        '
        Me.c_tooltip.ShowAlways = True
        '
        'CtrNumero
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_txt)
        Me.Controls.Add(Me.c_btn)
        Me.Name = "CtrNumero"
        Me.Size = New System.Drawing.Size(72, 24)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_btn As System.Windows.Forms.Panel
    Friend WithEvents c_txt As System.Windows.Forms.TextBox
    Friend WithEvents c_tooltip As System.Windows.Forms.ToolTip
End Class
