<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMiniCadStampa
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMiniCadStampa))
        Me.c_sta = New MideVan.CtrMiniCadStampa()
        Me.SuspendLayout()
        '
        'c_sta
        '
        Me.c_sta.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_sta.Location = New System.Drawing.Point(0, 0)
        Me.c_sta.Name = "c_sta"
        Me.c_sta.Size = New System.Drawing.Size(727, 492)
        Me.c_sta.TabIndex = 0
        '
        'FrmMiniCadStampa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(727, 492)
        Me.Controls.Add(Me.c_sta)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMiniCadStampa"
        Me.ShowInTaskbar = False
        Me.Text = "Anteprima di stampa"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_sta As MideVan.CtrMiniCadStampa
End Class
