<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntCptDr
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
        Me.c_la83 = New System.Windows.Forms.Panel()
        Me.c_la83_a = New System.Windows.Forms.CheckBox()
        Me.c_sc78 = New System.Windows.Forms.Panel()
        Me.c_sc78_a = New System.Windows.Forms.CheckBox()
        Me.c_ba86 = New System.Windows.Forms.Panel()
        Me.c_ba86_a = New System.Windows.Forms.CheckBox()
        Me.c_ja85 = New System.Windows.Forms.Panel()
        Me.c_ja85_a = New System.Windows.Forms.CheckBox()
        Me.c_la83.SuspendLayout()
        Me.c_sc78.SuspendLayout()
        Me.c_ba86.SuspendLayout()
        Me.c_ja85.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_la83
        '
        Me.c_la83.Controls.Add(Me.c_la83_a)
        Me.c_la83.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_la83.Location = New System.Drawing.Point(0, 23)
        Me.c_la83.Name = "c_la83"
        Me.c_la83.Size = New System.Drawing.Size(250, 23)
        Me.c_la83.TabIndex = 5
        '
        'c_la83_a
        '
        Me.c_la83_a.AutoSize = True
        Me.c_la83_a.Location = New System.Drawing.Point(3, 3)
        Me.c_la83_a.Name = "c_la83_a"
        Me.c_la83_a.Size = New System.Drawing.Size(93, 17)
        Me.c_la83_a.TabIndex = 0
        Me.c_la83_a.Text = "Lancellotta 83"
        Me.c_la83_a.UseVisualStyleBackColor = True
        '
        'c_sc78
        '
        Me.c_sc78.Controls.Add(Me.c_sc78_a)
        Me.c_sc78.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_sc78.Location = New System.Drawing.Point(0, 0)
        Me.c_sc78.Name = "c_sc78"
        Me.c_sc78.Size = New System.Drawing.Size(250, 23)
        Me.c_sc78.TabIndex = 4
        '
        'c_sc78_a
        '
        Me.c_sc78_a.AutoSize = True
        Me.c_sc78_a.Location = New System.Drawing.Point(3, 3)
        Me.c_sc78_a.Name = "c_sc78_a"
        Me.c_sc78_a.Size = New System.Drawing.Size(106, 17)
        Me.c_sc78_a.TabIndex = 0
        Me.c_sc78_a.Text = "Schmertmann 78"
        Me.c_sc78_a.UseVisualStyleBackColor = True
        '
        'c_ba86
        '
        Me.c_ba86.Controls.Add(Me.c_ba86_a)
        Me.c_ba86.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_ba86.Location = New System.Drawing.Point(0, 69)
        Me.c_ba86.Name = "c_ba86"
        Me.c_ba86.Size = New System.Drawing.Size(250, 23)
        Me.c_ba86.TabIndex = 7
        '
        'c_ba86_a
        '
        Me.c_ba86_a.AutoSize = True
        Me.c_ba86_a.Location = New System.Drawing.Point(3, 3)
        Me.c_ba86_a.Name = "c_ba86_a"
        Me.c_ba86_a.Size = New System.Drawing.Size(64, 17)
        Me.c_ba86_a.TabIndex = 0
        Me.c_ba86_a.Text = "Baldi 86"
        Me.c_ba86_a.UseVisualStyleBackColor = True
        '
        'c_ja85
        '
        Me.c_ja85.Controls.Add(Me.c_ja85_a)
        Me.c_ja85.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_ja85.Location = New System.Drawing.Point(0, 46)
        Me.c_ja85.Name = "c_ja85"
        Me.c_ja85.Size = New System.Drawing.Size(250, 23)
        Me.c_ja85.TabIndex = 6
        '
        'c_ja85_a
        '
        Me.c_ja85_a.AutoSize = True
        Me.c_ja85_a.Location = New System.Drawing.Point(3, 3)
        Me.c_ja85_a.Name = "c_ja85_a"
        Me.c_ja85_a.Size = New System.Drawing.Size(103, 17)
        Me.c_ja85_a.TabIndex = 0
        Me.c_ja85_a.Text = "Jamiolkowski 85"
        Me.c_ja85_a.UseVisualStyleBackColor = True
        '
        'CtrIntCptDr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_ba86)
        Me.Controls.Add(Me.c_ja85)
        Me.Controls.Add(Me.c_la83)
        Me.Controls.Add(Me.c_sc78)
        Me.Name = "CtrIntCptDr"
        Me.Size = New System.Drawing.Size(250, 92)
        Me.c_la83.ResumeLayout(False)
        Me.c_la83.PerformLayout()
        Me.c_sc78.ResumeLayout(False)
        Me.c_sc78.PerformLayout()
        Me.c_ba86.ResumeLayout(False)
        Me.c_ba86.PerformLayout()
        Me.c_ja85.ResumeLayout(False)
        Me.c_ja85.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_la83 As System.Windows.Forms.Panel
    Friend WithEvents c_la83_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_sc78 As System.Windows.Forms.Panel
    Friend WithEvents c_sc78_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_ba86 As System.Windows.Forms.Panel
    Friend WithEvents c_ba86_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_ja85 As System.Windows.Forms.Panel
    Friend WithEvents c_ja85_a As System.Windows.Forms.CheckBox

End Class
