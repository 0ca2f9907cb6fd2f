<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntOpzCalcoloSpt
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_cb = New System.Windows.Forms.ComboBox
        Me.c_cr = New System.Windows.Forms.ComboBox
        Me.c_cs = New System.Windows.Forms.ComboBox
        Me.c_ce = New System.Windows.Forms.ComboBox
        Me.c_cn = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'c_cb
        '
        Me.c_cb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cb.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb.FormattingEnabled = True
        Me.c_cb.Location = New System.Drawing.Point(152, 3)
        Me.c_cb.Name = "c_cb"
        Me.c_cb.Size = New System.Drawing.Size(121, 21)
        Me.c_cb.TabIndex = 0
        '
        'c_cr
        '
        Me.c_cr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cr.FormattingEnabled = True
        Me.c_cr.Location = New System.Drawing.Point(152, 30)
        Me.c_cr.Name = "c_cr"
        Me.c_cr.Size = New System.Drawing.Size(121, 21)
        Me.c_cr.TabIndex = 1
        '
        'c_cs
        '
        Me.c_cs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cs.FormattingEnabled = True
        Me.c_cs.Location = New System.Drawing.Point(152, 57)
        Me.c_cs.Name = "c_cs"
        Me.c_cs.Size = New System.Drawing.Size(121, 21)
        Me.c_cs.TabIndex = 2
        '
        'c_ce
        '
        Me.c_ce.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ce.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_ce.FormattingEnabled = True
        Me.c_ce.Location = New System.Drawing.Point(152, 84)
        Me.c_ce.Name = "c_ce"
        Me.c_ce.Size = New System.Drawing.Size(121, 21)
        Me.c_ce.TabIndex = 3
        '
        'c_cn
        '
        Me.c_cn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cn.FormattingEnabled = True
        Me.c_cn.Location = New System.Drawing.Point(152, 111)
        Me.c_cn.Name = "c_cn"
        Me.c_cn.Size = New System.Drawing.Size(121, 21)
        Me.c_cn.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Cb (diametro perforazione)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Cr (lunghezza aste)"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Cs (campionatore)"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(117, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Ce (rapporto di energia)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 114)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Cn (pressione terreno)"
        '
        'CtrIntOpzCalcoloSpt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_cn)
        Me.Controls.Add(Me.c_ce)
        Me.Controls.Add(Me.c_cs)
        Me.Controls.Add(Me.c_cr)
        Me.Controls.Add(Me.c_cb)
        Me.Name = "CtrIntOpzCalcoloSpt"
        Me.Size = New System.Drawing.Size(276, 136)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_cb As System.Windows.Forms.ComboBox
    Friend WithEvents c_cr As System.Windows.Forms.ComboBox
    Friend WithEvents c_cs As System.Windows.Forms.ComboBox
    Friend WithEvents c_ce As System.Windows.Forms.ComboBox
    Friend WithEvents c_cn As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

End Class
