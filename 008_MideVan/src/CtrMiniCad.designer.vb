<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrMiniCad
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

    ' NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    ' Può essere modificata in Progettazione Windows Form.  
    ' Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        '
        'c_ttip
        '
        Me.c_ttip = New System.Windows.Forms.ToolTip(Me.components)
        '
        'c_tim
        '
        Me.c_tim = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'CtrMiniCad
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "CtrMiniCad"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_ttip As System.Windows.Forms.ToolTip
    Private WithEvents c_tim As System.Windows.Forms.Timer

End Class
