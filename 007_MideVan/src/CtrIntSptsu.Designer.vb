<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntSptSu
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
        Me.c_st74 = New System.Windows.Forms.Panel
        Me.c_st74_a = New System.Windows.Forms.CheckBox
        Me.c_tp67 = New System.Windows.Forms.Panel
        Me.c_tp67_cmm_txt = New System.Windows.Forms.Label
        Me.c_tp67_cmm = New MideVan.CtrNumero
        Me.c_tp67_a = New System.Windows.Forms.CheckBox
        Me.c_tp48 = New System.Windows.Forms.Panel
        Me.c_tp48_a = New System.Windows.Forms.CheckBox
        Me.c_st74.SuspendLayout()
        Me.c_tp67.SuspendLayout()
        Me.c_tp48.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_st74
        '
        Me.c_st74.Controls.Add(Me.c_st74_a)
        Me.c_st74.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_st74.Location = New System.Drawing.Point(0, 73)
        Me.c_st74.Name = "c_st74"
        Me.c_st74.Size = New System.Drawing.Size(250, 23)
        Me.c_st74.TabIndex = 8
        '
        'c_st74_a
        '
        Me.c_st74_a.AutoSize = True
        Me.c_st74_a.Location = New System.Drawing.Point(3, 3)
        Me.c_st74_a.Name = "c_st74_a"
        Me.c_st74_a.Size = New System.Drawing.Size(72, 17)
        Me.c_st74_a.TabIndex = 0
        Me.c_st74_a.Text = "Stroud 74"
        Me.c_st74_a.UseVisualStyleBackColor = True
        '
        'c_tp67
        '
        Me.c_tp67.Controls.Add(Me.c_tp67_cmm_txt)
        Me.c_tp67.Controls.Add(Me.c_tp67_cmm)
        Me.c_tp67.Controls.Add(Me.c_tp67_a)
        Me.c_tp67.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_tp67.Location = New System.Drawing.Point(0, 23)
        Me.c_tp67.Name = "c_tp67"
        Me.c_tp67.Size = New System.Drawing.Size(250, 50)
        Me.c_tp67.TabIndex = 7
        '
        'c_tp67_cmm_txt
        '
        Me.c_tp67_cmm_txt.AutoSize = True
        Me.c_tp67_cmm_txt.Location = New System.Drawing.Point(24, 31)
        Me.c_tp67_cmm_txt.Name = "c_tp67_cmm_txt"
        Me.c_tp67_cmm_txt.Size = New System.Drawing.Size(116, 13)
        Me.c_tp67_cmm_txt.TabIndex = 46
        Me.c_tp67_cmm_txt.Text = "Campo di Variabilità [%]"
        '
        'c_tp67_cmm
        '
        Me.c_tp67_cmm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tp67_cmm.Location = New System.Drawing.Point(175, 27)
        Me.c_tp67_cmm.Name = "c_tp67_cmm"
        Me.c_tp67_cmm.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_tp67_cmm.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_tp67_cmm.Size = New System.Drawing.Size(72, 20)
        Me.c_tp67_cmm.TabIndex = 45
        '
        'c_tp67_a
        '
        Me.c_tp67_a.AutoSize = True
        Me.c_tp67_a.Location = New System.Drawing.Point(3, 3)
        Me.c_tp67_a.Name = "c_tp67_a"
        Me.c_tp67_a.Size = New System.Drawing.Size(110, 17)
        Me.c_tp67_a.TabIndex = 0
        Me.c_tp67_a.Text = "Terzaghi Peck 67"
        Me.c_tp67_a.UseVisualStyleBackColor = True
        '
        'c_tp48
        '
        Me.c_tp48.Controls.Add(Me.c_tp48_a)
        Me.c_tp48.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_tp48.Location = New System.Drawing.Point(0, 0)
        Me.c_tp48.Name = "c_tp48"
        Me.c_tp48.Size = New System.Drawing.Size(250, 23)
        Me.c_tp48.TabIndex = 6
        '
        'c_tp48_a
        '
        Me.c_tp48_a.AutoSize = True
        Me.c_tp48_a.Location = New System.Drawing.Point(3, 3)
        Me.c_tp48_a.Name = "c_tp48_a"
        Me.c_tp48_a.Size = New System.Drawing.Size(110, 17)
        Me.c_tp48_a.TabIndex = 0
        Me.c_tp48_a.Text = "Terzaghi Peck 48"
        Me.c_tp48_a.UseVisualStyleBackColor = True
        '
        'CtrIntSptSu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_st74)
        Me.Controls.Add(Me.c_tp67)
        Me.Controls.Add(Me.c_tp48)
        Me.Name = "CtrIntSptSu"
        Me.Size = New System.Drawing.Size(250, 98)
        Me.c_st74.ResumeLayout(False)
        Me.c_st74.PerformLayout()
        Me.c_tp67.ResumeLayout(False)
        Me.c_tp67.PerformLayout()
        Me.c_tp48.ResumeLayout(False)
        Me.c_tp48.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_st74 As System.Windows.Forms.Panel
    Friend WithEvents c_st74_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_tp67 As System.Windows.Forms.Panel
    Friend WithEvents c_tp67_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_tp48 As System.Windows.Forms.Panel
    Friend WithEvents c_tp48_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_tp67_cmm_txt As System.Windows.Forms.Label
    Friend WithEvents c_tp67_cmm As MideVan.CtrNumero
End Class
