<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntSptVs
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
        Me.c_ym88 = New System.Windows.Forms.Panel
        Me.c_ym88_a = New System.Windows.Forms.CheckBox
        Me.c_og78 = New System.Windows.Forms.Panel
        Me.c_og78_ed_txt = New System.Windows.Forms.Label
        Me.c_og78_a = New System.Windows.Forms.CheckBox
        Me.c_og78_ed = New System.Windows.Forms.ComboBox
        Me.c_ym88.SuspendLayout()
        Me.c_og78.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_ym88
        '
        Me.c_ym88.Controls.Add(Me.c_ym88_a)
        Me.c_ym88.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_ym88.Location = New System.Drawing.Point(0, 50)
        Me.c_ym88.Name = "c_ym88"
        Me.c_ym88.Size = New System.Drawing.Size(250, 23)
        Me.c_ym88.TabIndex = 10
        '
        'c_ym88_a
        '
        Me.c_ym88_a.AutoSize = True
        Me.c_ym88_a.Location = New System.Drawing.Point(3, 3)
        Me.c_ym88_a.Name = "c_ym88_a"
        Me.c_ym88_a.Size = New System.Drawing.Size(123, 17)
        Me.c_ym88_a.TabIndex = 0
        Me.c_ym88_a.Text = "Yoshida Motonori 88"
        Me.c_ym88_a.UseVisualStyleBackColor = True
        '
        'c_og78
        '
        Me.c_og78.Controls.Add(Me.c_og78_ed)
        Me.c_og78.Controls.Add(Me.c_og78_ed_txt)
        Me.c_og78.Controls.Add(Me.c_og78_a)
        Me.c_og78.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_og78.Location = New System.Drawing.Point(0, 0)
        Me.c_og78.Name = "c_og78"
        Me.c_og78.Size = New System.Drawing.Size(250, 50)
        Me.c_og78.TabIndex = 9
        '
        'c_og78_ed_txt
        '
        Me.c_og78_ed_txt.AutoSize = True
        Me.c_og78_ed_txt.Location = New System.Drawing.Point(24, 31)
        Me.c_og78_ed_txt.Name = "c_og78_ed_txt"
        Me.c_og78_ed_txt.Size = New System.Drawing.Size(66, 13)
        Me.c_og78_ed_txt.TabIndex = 46
        Me.c_og78_ed_txt.Text = "Età deposito"
        '
        'c_og78_a
        '
        Me.c_og78_a.AutoSize = True
        Me.c_og78_a.Location = New System.Drawing.Point(3, 3)
        Me.c_og78_a.Name = "c_og78_a"
        Me.c_og78_a.Size = New System.Drawing.Size(90, 17)
        Me.c_og78_a.TabIndex = 0
        Me.c_og78_a.Text = "Otha Goto 78"
        Me.c_og78_a.UseVisualStyleBackColor = True
        '
        'c_og78_ed
        '
        Me.c_og78_ed.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_og78_ed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_og78_ed.FormattingEnabled = True
        Me.c_og78_ed.Location = New System.Drawing.Point(106, 26)
        Me.c_og78_ed.Name = "c_og78_ed"
        Me.c_og78_ed.Size = New System.Drawing.Size(141, 21)
        Me.c_og78_ed.TabIndex = 47
        '
        'CtrIntSptVs
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_ym88)
        Me.Controls.Add(Me.c_og78)
        Me.Name = "CtrIntSptVs"
        Me.Size = New System.Drawing.Size(250, 75)
        Me.c_ym88.ResumeLayout(False)
        Me.c_ym88.PerformLayout()
        Me.c_og78.ResumeLayout(False)
        Me.c_og78.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_ym88 As System.Windows.Forms.Panel
    Friend WithEvents c_ym88_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_og78 As System.Windows.Forms.Panel
    Friend WithEvents c_og78_ed As System.Windows.Forms.ComboBox
    Friend WithEvents c_og78_ed_txt As System.Windows.Forms.Label
    Friend WithEvents c_og78_a As System.Windows.Forms.CheckBox

End Class
