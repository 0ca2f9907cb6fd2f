<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppCtrParColor
    Inherits AppCtrParametro

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents c_col_dlg As System.Windows.Forms.ColorDialog

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.c_col_dlg = New System.Windows.Forms.ColorDialog
        Me.SuspendLayout()
        '
        'AppCtrParColor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.Name = "AppCtrParColor"
        Me.ResumeLayout(False)

    End Sub

End Class
