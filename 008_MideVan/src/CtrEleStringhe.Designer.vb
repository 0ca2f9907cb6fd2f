<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrEleStringhe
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
    'È possibile modificarla in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_pan_giu = New System.Windows.Forms.Panel
        Me.c_pan_su = New System.Windows.Forms.Panel
        Me.c_pan_str = New System.Windows.Forms.Panel
        Me.SuspendLayout()
        '
        'c_pan_giu
        '
        Me.c_pan_giu.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_pan_giu.Location = New System.Drawing.Point(0, 134)
        Me.c_pan_giu.Name = "c_pan_giu"
        Me.c_pan_giu.Size = New System.Drawing.Size(150, 16)
        Me.c_pan_giu.TabIndex = 0
        '
        'c_pan_su
        '
        Me.c_pan_su.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_pan_su.Location = New System.Drawing.Point(0, 0)
        Me.c_pan_su.Name = "c_pan_su"
        Me.c_pan_su.Size = New System.Drawing.Size(150, 16)
        Me.c_pan_su.TabIndex = 1
        '
        'c_pan_str
        '
        Me.c_pan_str.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan_str.Location = New System.Drawing.Point(0, 16)
        Me.c_pan_str.Name = "c_pan_str"
        Me.c_pan_str.Size = New System.Drawing.Size(150, 118)
        Me.c_pan_str.TabIndex = 2
        '
        'CtrEleStringhe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_pan_str)
        Me.Controls.Add(Me.c_pan_su)
        Me.Controls.Add(Me.c_pan_giu)
        Me.Name = "CtrEleStringhe"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_pan_giu As System.Windows.Forms.Panel
    Friend WithEvents c_pan_su As System.Windows.Forms.Panel
    Friend WithEvents c_pan_str As System.Windows.Forms.Panel

End Class
