<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrAllineamento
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_gb_or = New System.Windows.Forms.GroupBox
        Me.c_ao_des = New System.Windows.Forms.RadioButton
        Me.c_ao_cen = New System.Windows.Forms.RadioButton
        Me.c_ao_sin = New System.Windows.Forms.RadioButton
        Me.c_gb_ve = New System.Windows.Forms.GroupBox
        Me.c_av_sot = New System.Windows.Forms.RadioButton
        Me.c_av_cen = New System.Windows.Forms.RadioButton
        Me.c_av_sop = New System.Windows.Forms.RadioButton
        Me.c_gb_or.SuspendLayout()
        Me.c_gb_ve.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_gb_or
        '
        Me.c_gb_or.Controls.Add(Me.c_ao_des)
        Me.c_gb_or.Controls.Add(Me.c_ao_cen)
        Me.c_gb_or.Controls.Add(Me.c_ao_sin)
        Me.c_gb_or.Location = New System.Drawing.Point(0, 0)
        Me.c_gb_or.Name = "c_gb_or"
        Me.c_gb_or.Size = New System.Drawing.Size(112, 72)
        Me.c_gb_or.TabIndex = 0
        Me.c_gb_or.TabStop = False
        Me.c_gb_or.Text = "All. orizzontale"
        '
        'c_ao_des
        '
        Me.c_ao_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ao_des.Location = New System.Drawing.Point(8, 48)
        Me.c_ao_des.Name = "c_ao_des"
        Me.c_ao_des.Size = New System.Drawing.Size(96, 16)
        Me.c_ao_des.TabIndex = 2
        Me.c_ao_des.Text = "A destra"
        Me.c_ao_des.UseVisualStyleBackColor = True
        '
        'c_ao_cen
        '
        Me.c_ao_cen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ao_cen.Checked = True
        Me.c_ao_cen.Location = New System.Drawing.Point(8, 32)
        Me.c_ao_cen.Name = "c_ao_cen"
        Me.c_ao_cen.Size = New System.Drawing.Size(96, 16)
        Me.c_ao_cen.TabIndex = 1
        Me.c_ao_cen.TabStop = True
        Me.c_ao_cen.Text = "Al centro"
        Me.c_ao_cen.UseVisualStyleBackColor = True
        '
        'c_ao_sin
        '
        Me.c_ao_sin.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ao_sin.Location = New System.Drawing.Point(8, 16)
        Me.c_ao_sin.Name = "c_ao_sin"
        Me.c_ao_sin.Size = New System.Drawing.Size(96, 16)
        Me.c_ao_sin.TabIndex = 0
        Me.c_ao_sin.Text = "A sinistra"
        Me.c_ao_sin.UseVisualStyleBackColor = True
        '
        'c_gb_ve
        '
        Me.c_gb_ve.Controls.Add(Me.c_av_sot)
        Me.c_gb_ve.Controls.Add(Me.c_av_cen)
        Me.c_gb_ve.Controls.Add(Me.c_av_sop)
        Me.c_gb_ve.Location = New System.Drawing.Point(120, 0)
        Me.c_gb_ve.Name = "c_gb_ve"
        Me.c_gb_ve.Size = New System.Drawing.Size(112, 72)
        Me.c_gb_ve.TabIndex = 1
        Me.c_gb_ve.TabStop = False
        Me.c_gb_ve.Text = "All. verticale"
        '
        'c_av_sot
        '
        Me.c_av_sot.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_av_sot.Location = New System.Drawing.Point(8, 48)
        Me.c_av_sot.Name = "c_av_sot"
        Me.c_av_sot.Size = New System.Drawing.Size(96, 16)
        Me.c_av_sot.TabIndex = 2
        Me.c_av_sot.TabStop = True
        Me.c_av_sot.Text = "Al di sotto"
        Me.c_av_sot.UseVisualStyleBackColor = True
        '
        'c_av_cen
        '
        Me.c_av_cen.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_av_cen.Location = New System.Drawing.Point(8, 32)
        Me.c_av_cen.Name = "c_av_cen"
        Me.c_av_cen.Size = New System.Drawing.Size(96, 16)
        Me.c_av_cen.TabIndex = 1
        Me.c_av_cen.TabStop = True
        Me.c_av_cen.Text = "Al centro"
        Me.c_av_cen.UseVisualStyleBackColor = True
        '
        'c_av_sop
        '
        Me.c_av_sop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_av_sop.Location = New System.Drawing.Point(8, 16)
        Me.c_av_sop.Name = "c_av_sop"
        Me.c_av_sop.Size = New System.Drawing.Size(96, 16)
        Me.c_av_sop.TabIndex = 0
        Me.c_av_sop.TabStop = True
        Me.c_av_sop.Text = "Al di sopra"
        Me.c_av_sop.UseVisualStyleBackColor = True
        '
        'CtrAllineamento
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_gb_ve)
        Me.Controls.Add(Me.c_gb_or)
        Me.Name = "CtrAllineamento"
        Me.Size = New System.Drawing.Size(232, 72)
        Me.c_gb_or.ResumeLayout(False)
        Me.c_gb_ve.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_gb_or As System.Windows.Forms.GroupBox
    Friend WithEvents c_gb_ve As System.Windows.Forms.GroupBox
    Friend WithEvents c_ao_des As System.Windows.Forms.RadioButton
    Friend WithEvents c_ao_cen As System.Windows.Forms.RadioButton
    Friend WithEvents c_ao_sin As System.Windows.Forms.RadioButton
    Friend WithEvents c_av_sot As System.Windows.Forms.RadioButton
    Friend WithEvents c_av_cen As System.Windows.Forms.RadioButton
    Friend WithEvents c_av_sop As System.Windows.Forms.RadioButton

End Class
