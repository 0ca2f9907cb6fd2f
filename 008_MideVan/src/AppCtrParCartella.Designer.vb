<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppCtrParCartella
    Inherits System.Windows.Forms.UserControl

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents c_inf As System.Windows.Forms.ToolTip

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.c_inf = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'c_inf
        '
        Me.c_inf.ShowAlways = True
        '
        'AppCtrParCartella
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.Name = "AppCtrParCartella"
        Me.Size = New System.Drawing.Size(300, 300)
        Me.ResumeLayout(False)

    End Sub

End Class
