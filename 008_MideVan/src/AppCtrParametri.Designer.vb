<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AppCtrParametri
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
    Me.c_nodi = New MideVan.AppCtrParAlbero()
    Me.c_param = New MideVan.AppCtrParCartella()
    Me.c_splcont = New System.Windows.Forms.SplitContainer()
    Me.c_splcont.Panel1.SuspendLayout()
    Me.c_splcont.Panel2.SuspendLayout()
    Me.c_splcont.SuspendLayout()
    Me.SuspendLayout()
    '
    'c_nodi
    '
    Me.c_nodi.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_nodi.Location = New System.Drawing.Point(0, 0)
    Me.c_nodi.Name = "c_nodi"
    Me.c_nodi.Size = New System.Drawing.Size(166, 252)
    Me.c_nodi.TabIndex = 0
    '
    'c_param
    '
    Me.c_param.AutoScroll = True
    Me.c_param.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_param.Location = New System.Drawing.Point(0, 0)
    Me.c_param.Name = "c_param"
    Me.c_param.Size = New System.Drawing.Size(203, 252)
    Me.c_param.TabIndex = 2
    '
    'c_splcont
    '
    Me.c_splcont.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_splcont.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
    Me.c_splcont.Location = New System.Drawing.Point(0, 0)
    Me.c_splcont.Name = "c_splcont"
    '
    'c_splcont.Panel1
    '
    Me.c_splcont.Panel1.Controls.Add(Me.c_nodi)
    '
    'c_splcont.Panel2
    '
    Me.c_splcont.Panel2.Controls.Add(Me.c_param)
    Me.c_splcont.Size = New System.Drawing.Size(373, 252)
    Me.c_splcont.SplitterDistance = 166
    Me.c_splcont.TabIndex = 3
    '
    'AppCtrParametri
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.Controls.Add(Me.c_splcont)
    Me.Name = "AppCtrParametri"
    Me.Size = New System.Drawing.Size(373, 252)
    Me.c_splcont.Panel1.ResumeLayout(False)
    Me.c_splcont.Panel2.ResumeLayout(False)
    Me.c_splcont.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents c_nodi As MideVan.AppCtrParAlbero
  Friend WithEvents c_param As MideVan.AppCtrParCartella
  Friend WithEvents c_splcont As System.Windows.Forms.SplitContainer

End Class
