<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntSptDr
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_ci98 = New System.Windows.Forms.Panel
        Me.c_ci98_a = New System.Windows.Forms.CheckBox
        Me.c_sk86 = New System.Windows.Forms.Panel
        Me.c_sk86_a = New System.Windows.Forms.CheckBox
        Me.c_bz67 = New System.Windows.Forms.Panel
        Me.c_bz67_a = New System.Windows.Forms.CheckBox
        Me.c_my57 = New System.Windows.Forms.Panel
        Me.c_my57_a = New System.Windows.Forms.CheckBox
        Me.c_gh57 = New System.Windows.Forms.Panel
        Me.c_gh57_a = New System.Windows.Forms.CheckBox
        Me.c_ci98.SuspendLayout()
        Me.c_sk86.SuspendLayout()
        Me.c_bz67.SuspendLayout()
        Me.c_my57.SuspendLayout()
        Me.c_gh57.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_ci98
        '
        Me.c_ci98.Controls.Add(Me.c_ci98_a)
        Me.c_ci98.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_ci98.Location = New System.Drawing.Point(0, 92)
        Me.c_ci98.Name = "c_ci98"
        Me.c_ci98.Size = New System.Drawing.Size(250, 23)
        Me.c_ci98.TabIndex = 10
        '
        'c_ci98_a
        '
        Me.c_ci98_a.AutoSize = True
        Me.c_ci98_a.Location = New System.Drawing.Point(3, 3)
        Me.c_ci98_a.Name = "c_ci98_a"
        Me.c_ci98_a.Size = New System.Drawing.Size(132, 17)
        Me.c_ci98_a.TabIndex = 0
        Me.c_ci98_a.Text = "Cubrinowski Ishiara 98"
        Me.c_ci98_a.UseVisualStyleBackColor = True
        '
        'c_sk86
        '
        Me.c_sk86.Controls.Add(Me.c_sk86_a)
        Me.c_sk86.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_sk86.Location = New System.Drawing.Point(0, 69)
        Me.c_sk86.Name = "c_sk86"
        Me.c_sk86.Size = New System.Drawing.Size(250, 23)
        Me.c_sk86.TabIndex = 9
        '
        'c_sk86_a
        '
        Me.c_sk86_a.AutoSize = True
        Me.c_sk86_a.Location = New System.Drawing.Point(3, 3)
        Me.c_sk86_a.Name = "c_sk86_a"
        Me.c_sk86_a.Size = New System.Drawing.Size(89, 17)
        Me.c_sk86_a.TabIndex = 0
        Me.c_sk86_a.Text = "Skempton 86"
        Me.c_sk86_a.UseVisualStyleBackColor = True
        '
        'c_bz67
        '
        Me.c_bz67.Controls.Add(Me.c_bz67_a)
        Me.c_bz67.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_bz67.Location = New System.Drawing.Point(0, 46)
        Me.c_bz67.Name = "c_bz67"
        Me.c_bz67.Size = New System.Drawing.Size(250, 23)
        Me.c_bz67.TabIndex = 8
        '
        'c_bz67_a
        '
        Me.c_bz67_a.AutoSize = True
        Me.c_bz67_a.Location = New System.Drawing.Point(3, 3)
        Me.c_bz67_a.Name = "c_bz67_a"
        Me.c_bz67_a.Size = New System.Drawing.Size(80, 17)
        Me.c_bz67_a.TabIndex = 0
        Me.c_bz67_a.Text = "Bazaraa 67"
        Me.c_bz67_a.UseVisualStyleBackColor = True
        '
        'c_my57
        '
        Me.c_my57.Controls.Add(Me.c_my57_a)
        Me.c_my57.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_my57.Location = New System.Drawing.Point(0, 23)
        Me.c_my57.Name = "c_my57"
        Me.c_my57.Size = New System.Drawing.Size(250, 23)
        Me.c_my57.TabIndex = 7
        '
        'c_my57_a
        '
        Me.c_my57_a.AutoSize = True
        Me.c_my57_a.Location = New System.Drawing.Point(3, 3)
        Me.c_my57_a.Name = "c_my57_a"
        Me.c_my57_a.Size = New System.Drawing.Size(85, 17)
        Me.c_my57_a.TabIndex = 0
        Me.c_my57_a.Text = "Meyerhof 57"
        Me.c_my57_a.UseVisualStyleBackColor = True
        '
        'c_gh57
        '
        Me.c_gh57.Controls.Add(Me.c_gh57_a)
        Me.c_gh57.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_gh57.Location = New System.Drawing.Point(0, 0)
        Me.c_gh57.Name = "c_gh57"
        Me.c_gh57.Size = New System.Drawing.Size(250, 23)
        Me.c_gh57.TabIndex = 6
        '
        'c_gh57_a
        '
        Me.c_gh57_a.AutoSize = True
        Me.c_gh57_a.Location = New System.Drawing.Point(3, 3)
        Me.c_gh57_a.Name = "c_gh57_a"
        Me.c_gh57_a.Size = New System.Drawing.Size(95, 17)
        Me.c_gh57_a.TabIndex = 0
        Me.c_gh57_a.Text = "Gibbs Holtz 57"
        Me.c_gh57_a.UseVisualStyleBackColor = True
        '
        'CtrIntSptDr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_ci98)
        Me.Controls.Add(Me.c_sk86)
        Me.Controls.Add(Me.c_bz67)
        Me.Controls.Add(Me.c_my57)
        Me.Controls.Add(Me.c_gh57)
        Me.Name = "CtrIntSptDr"
        Me.Size = New System.Drawing.Size(250, 118)
        Me.c_ci98.ResumeLayout(False)
        Me.c_ci98.PerformLayout()
        Me.c_sk86.ResumeLayout(False)
        Me.c_sk86.PerformLayout()
        Me.c_bz67.ResumeLayout(False)
        Me.c_bz67.PerformLayout()
        Me.c_my57.ResumeLayout(False)
        Me.c_my57.PerformLayout()
        Me.c_gh57.ResumeLayout(False)
        Me.c_gh57.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_ci98 As System.Windows.Forms.Panel
    Friend WithEvents c_ci98_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_sk86 As System.Windows.Forms.Panel
    Friend WithEvents c_sk86_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_bz67 As System.Windows.Forms.Panel
    Friend WithEvents c_bz67_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_my57 As System.Windows.Forms.Panel
    Friend WithEvents c_my57_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_gh57 As System.Windows.Forms.Panel
    Friend WithEvents c_gh57_a As System.Windows.Forms.CheckBox

End Class
