<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntOpzCalcoloCpt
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
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.c_fsft = New System.Windows.Forms.ComboBox
        Me.c_qcqt = New System.Windows.Forms.ComboBox
        Me.c_ui = New System.Windows.Forms.ComboBox
        Me.SuspendLayout()
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(89, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Correzione fs -> ft"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Correzione qc -> qt"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Pressione interstiziale"
        '
        'c_fsft
        '
        Me.c_fsft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_fsft.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_fsft.FormattingEnabled = True
        Me.c_fsft.Location = New System.Drawing.Point(152, 57)
        Me.c_fsft.Name = "c_fsft"
        Me.c_fsft.Size = New System.Drawing.Size(121, 21)
        Me.c_fsft.TabIndex = 10
        '
        'c_qcqt
        '
        Me.c_qcqt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_qcqt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_qcqt.FormattingEnabled = True
        Me.c_qcqt.Location = New System.Drawing.Point(152, 30)
        Me.c_qcqt.Name = "c_qcqt"
        Me.c_qcqt.Size = New System.Drawing.Size(121, 21)
        Me.c_qcqt.TabIndex = 9
        '
        'c_ui
        '
        Me.c_ui.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ui.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_ui.FormattingEnabled = True
        Me.c_ui.Location = New System.Drawing.Point(152, 3)
        Me.c_ui.Name = "c_ui"
        Me.c_ui.Size = New System.Drawing.Size(121, 21)
        Me.c_ui.TabIndex = 8
        '
        'CtrIntOpzCalcoloCpt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_fsft)
        Me.Controls.Add(Me.c_qcqt)
        Me.Controls.Add(Me.c_ui)
        Me.Name = "CtrIntOpzCalcoloCpt"
        Me.Size = New System.Drawing.Size(276, 81)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_fsft As System.Windows.Forms.ComboBox
    Friend WithEvents c_qcqt As System.Windows.Forms.ComboBox
    Friend WithEvents c_ui As System.Windows.Forms.ComboBox

End Class
