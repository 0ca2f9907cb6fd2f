<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntCptVs
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla attraverso l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_rs92 = New System.Windows.Forms.Panel()
        Me.c_rs92_a = New System.Windows.Forms.CheckBox()
        Me.c_rs92.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_rs92
        '
        Me.c_rs92.Controls.Add(Me.c_rs92_a)
        Me.c_rs92.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_rs92.Location = New System.Drawing.Point(0, 0)
        Me.c_rs92.Name = "c_rs92"
        Me.c_rs92.Size = New System.Drawing.Size(250, 23)
        Me.c_rs92.TabIndex = 3
        '
        'c_rs92_a
        '
        Me.c_rs92_a.AutoSize = True
        Me.c_rs92_a.Location = New System.Drawing.Point(3, 3)
        Me.c_rs92_a.Name = "c_rs92_a"
        Me.c_rs92_a.Size = New System.Drawing.Size(93, 17)
        Me.c_rs92_a.TabIndex = 0
        Me.c_rs92_a.Text = "Rix Stokoe 92"
        Me.c_rs92_a.UseVisualStyleBackColor = True
        '
        'CtrIntCptVs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_rs92)
        Me.Name = "CtrIntCptVs"
        Me.Size = New System.Drawing.Size(250, 23)
        Me.c_rs92.ResumeLayout(False)
        Me.c_rs92.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_rs92 As System.Windows.Forms.Panel
    Friend WithEvents c_rs92_a As System.Windows.Forms.CheckBox
End Class
