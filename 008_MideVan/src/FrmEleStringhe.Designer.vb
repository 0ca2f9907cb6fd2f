<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEleStringhe
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è necessaria per la finestra di Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.c_str = New MideVan.CtrEleStringhe()
        Me.c_tmr = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'c_str
        '
        Me.c_str.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_str.Location = New System.Drawing.Point(0, 0)
        Me.c_str.Name = "c_str"
        Me.c_str.Size = New System.Drawing.Size(104, 142)
        Me.c_str.TabIndex = 0
        '
        'FrmEleStringhe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(104, 142)
        Me.ControlBox = False
        Me.Controls.Add(Me.c_str)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmEleStringhe"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_str As MideVan.CtrEleStringhe
    Friend WithEvents c_tmr As System.Windows.Forms.Timer
End Class
