<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntCptFi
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
    'Può essere modificato in Progettazione Windows Form.  
    'Non modificarlo mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_rc83 = New System.Windows.Forms.Panel()
        Me.c_rc83_a = New System.Windows.Forms.CheckBox()
        Me.c_dm75 = New System.Windows.Forms.Panel()
        Me.c_dm75_a = New System.Windows.Forms.CheckBox()
        Me.c_rc83.SuspendLayout()
        Me.c_dm75.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_rc83
        '
        Me.c_rc83.Controls.Add(Me.c_rc83_a)
        Me.c_rc83.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_rc83.Location = New System.Drawing.Point(0, 23)
        Me.c_rc83.Name = "c_rc83"
        Me.c_rc83.Size = New System.Drawing.Size(250, 23)
        Me.c_rc83.TabIndex = 3
        '
        'c_rc83_a
        '
        Me.c_rc83_a.AutoSize = True
        Me.c_rc83_a.Location = New System.Drawing.Point(3, 3)
        Me.c_rc83_a.Name = "c_rc83_a"
        Me.c_rc83_a.Size = New System.Drawing.Size(148, 17)
        Me.c_rc83_a.TabIndex = 0
        Me.c_rc83_a.Text = "Robertson Campanella 83"
        Me.c_rc83_a.UseVisualStyleBackColor = True
        '
        'c_dm75
        '
        Me.c_dm75.Controls.Add(Me.c_dm75_a)
        Me.c_dm75.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_dm75.Location = New System.Drawing.Point(0, 0)
        Me.c_dm75.Name = "c_dm75"
        Me.c_dm75.Size = New System.Drawing.Size(250, 23)
        Me.c_dm75.TabIndex = 2
        '
        'c_dm75_a
        '
        Me.c_dm75_a.AutoSize = True
        Me.c_dm75_a.Location = New System.Drawing.Point(3, 3)
        Me.c_dm75_a.Name = "c_dm75_a"
        Me.c_dm75_a.Size = New System.Drawing.Size(135, 17)
        Me.c_dm75_a.TabIndex = 0
        Me.c_dm75_a.Text = "Durgunoglu Mitchell 75"
        Me.c_dm75_a.UseVisualStyleBackColor = True
        '
        'CtrIntCptFi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_rc83)
        Me.Controls.Add(Me.c_dm75)
        Me.Name = "CtrIntCptFi"
        Me.Size = New System.Drawing.Size(250, 46)
        Me.c_rc83.ResumeLayout(False)
        Me.c_rc83.PerformLayout()
        Me.c_dm75.ResumeLayout(False)
        Me.c_dm75.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_rc83 As System.Windows.Forms.Panel
    Friend WithEvents c_rc83_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_dm75 As System.Windows.Forms.Panel
    Friend WithEvents c_dm75_a As System.Windows.Forms.CheckBox

End Class
