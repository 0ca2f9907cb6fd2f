<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppCtrParAlbero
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
  'Può essere modificata in Progettazione Windows Form.  
  'Non modificarla nell'editor del codice.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.c_nodi = New System.Windows.Forms.TreeView()
    Me.SuspendLayout()
    '
    'c_nodi
    '
    Me.c_nodi.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_nodi.FullRowSelect = True
    Me.c_nodi.HideSelection = False
    Me.c_nodi.HotTracking = True
    Me.c_nodi.Location = New System.Drawing.Point(0, 0)
    Me.c_nodi.Name = "c_nodi"
    Me.c_nodi.Size = New System.Drawing.Size(100, 200)
    Me.c_nodi.TabIndex = 0
    '
    'AppCtrParAlbero
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.c_nodi)
    Me.Name = "AppCtrParAlbero"
    Me.Size = New System.Drawing.Size(100, 200)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents c_nodi As System.Windows.Forms.TreeView

End Class
