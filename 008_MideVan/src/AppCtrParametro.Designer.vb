<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppCtrParametro
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Protected Friend WithEvents c_pan As System.Windows.Forms.Panel
    Protected Friend WithEvents c_des As System.Windows.Forms.Label
    Protected Friend WithEvents c_id As System.Windows.Forms.LinkLabel

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.c_pan = New System.Windows.Forms.Panel
        Me.c_des = New System.Windows.Forms.Label
        Me.c_id = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'c_pan
        '
        Me.c_pan.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_pan.Location = New System.Drawing.Point(0, 0)
        Me.c_pan.Name = "c_pan"
        Me.c_pan.Size = New System.Drawing.Size(120, 24)
        Me.c_pan.TabIndex = 0
        '
        'c_des
        '
        Me.c_des.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_des.Location = New System.Drawing.Point(248, 0)
        Me.c_des.Name = "c_des"
        Me.c_des.Size = New System.Drawing.Size(88, 24)
        Me.c_des.TabIndex = 1
        Me.c_des.Text = "Descrizione"
        Me.c_des.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_id
        '
        Me.c_id.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_id.Location = New System.Drawing.Point(184, 0)
        Me.c_id.Name = "c_id"
        Me.c_id.Size = New System.Drawing.Size(36, 24)
        Me.c_id.TabIndex = 0
        Me.c_id.TabStop = True
        Me.c_id.Text = "ID"
        Me.c_id.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'AppCtrParametro
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_des)
        Me.Controls.Add(Me.c_pan)
        Me.Controls.Add(Me.c_id)
        Me.Name = "AppCtrParametro"
        Me.Size = New System.Drawing.Size(380, 24)
        Me.ResumeLayout(False)

    End Sub

End Class
