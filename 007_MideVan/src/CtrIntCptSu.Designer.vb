<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntCptSu
    Inherits System.Windows.Forms.UserControl

    'Control esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form.
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_ag77 = New System.Windows.Forms.Panel
        Me.c_ag77_cmm_txt = New System.Windows.Forms.Label
        Me.c_ag77_cmm = New MideVan.CtrNumero
        Me.c_ag77_a = New System.Windows.Forms.CheckBox
        Me.c_ba80 = New System.Windows.Forms.Panel
        Me.c_ba80_nk_txt = New System.Windows.Forms.Label
        Me.c_ba80_nk = New MideVan.CtrNumero
        Me.c_ba80_a = New System.Windows.Forms.CheckBox
        Me.c_se82 = New System.Windows.Forms.Panel
        Me.c_se82_nke_txt = New System.Windows.Forms.Label
        Me.c_se82_nke = New MideVan.CtrNumero
        Me.c_se82_a = New System.Windows.Forms.CheckBox
        Me.c_ka96 = New System.Windows.Forms.Panel
        Me.c_ka96_cmm_txt = New System.Windows.Forms.Label
        Me.c_ka96_cmm = New MideVan.CtrNumero
        Me.c_ka96_a = New System.Windows.Forms.CheckBox
        Me.c_ag77.SuspendLayout()
        Me.c_ba80.SuspendLayout()
        Me.c_se82.SuspendLayout()
        Me.c_ka96.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_ag77
        '
        Me.c_ag77.Controls.Add(Me.c_ag77_cmm_txt)
        Me.c_ag77.Controls.Add(Me.c_ag77_cmm)
        Me.c_ag77.Controls.Add(Me.c_ag77_a)
        Me.c_ag77.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_ag77.Location = New System.Drawing.Point(0, 0)
        Me.c_ag77.Name = "c_ag77"
        Me.c_ag77.Size = New System.Drawing.Size(250, 50)
        Me.c_ag77.TabIndex = 3
        '
        'c_ag77_cmm_txt
        '
        Me.c_ag77_cmm_txt.AutoSize = True
        Me.c_ag77_cmm_txt.Location = New System.Drawing.Point(24, 31)
        Me.c_ag77_cmm_txt.Name = "c_ag77_cmm_txt"
        Me.c_ag77_cmm_txt.Size = New System.Drawing.Size(116, 13)
        Me.c_ag77_cmm_txt.TabIndex = 46
        Me.c_ag77_cmm_txt.Text = "Campo di Variabilità [%]"
        '
        'c_ag77_cmm
        '
        Me.c_ag77_cmm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ag77_cmm.Location = New System.Drawing.Point(175, 27)
        Me.c_ag77_cmm.Name = "c_ag77_cmm"
        Me.c_ag77_cmm.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0)
        Me.c_ag77_cmm.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_ag77_cmm.Size = New System.Drawing.Size(72, 20)
        Me.c_ag77_cmm.TabIndex = 45
        '
        'c_ag77_a
        '
        Me.c_ag77_a.AutoSize = True
        Me.c_ag77_a.Location = New System.Drawing.Point(3, 3)
        Me.c_ag77_a.Name = "c_ag77_a"
        Me.c_ag77_a.Size = New System.Drawing.Size(56, 17)
        Me.c_ag77_a.TabIndex = 0
        Me.c_ag77_a.Text = "Agi 77"
        Me.c_ag77_a.UseVisualStyleBackColor = True
        '
        'c_ba80
        '
        Me.c_ba80.Controls.Add(Me.c_ba80_nk_txt)
        Me.c_ba80.Controls.Add(Me.c_ba80_nk)
        Me.c_ba80.Controls.Add(Me.c_ba80_a)
        Me.c_ba80.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_ba80.Location = New System.Drawing.Point(0, 50)
        Me.c_ba80.Name = "c_ba80"
        Me.c_ba80.Size = New System.Drawing.Size(250, 50)
        Me.c_ba80.TabIndex = 4
        '
        'c_ba80_nk_txt
        '
        Me.c_ba80_nk_txt.AutoSize = True
        Me.c_ba80_nk_txt.Location = New System.Drawing.Point(24, 31)
        Me.c_ba80_nk_txt.Name = "c_ba80_nk_txt"
        Me.c_ba80_nk_txt.Size = New System.Drawing.Size(117, 13)
        Me.c_ba80_nk_txt.TabIndex = 46
        Me.c_ba80_nk_txt.Text = "Coefficiente (da 5 a 21)"
        '
        'c_ba80_nk
        '
        Me.c_ba80_nk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ba80_nk.Location = New System.Drawing.Point(175, 27)
        Me.c_ba80_nk.Name = "c_ba80_nk"
        Me.c_ba80_nk.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0)
        Me.c_ba80_nk.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_ba80_nk.Size = New System.Drawing.Size(72, 20)
        Me.c_ba80_nk.TabIndex = 45
        '
        'c_ba80_a
        '
        Me.c_ba80_a.AutoSize = True
        Me.c_ba80_a.Location = New System.Drawing.Point(3, 3)
        Me.c_ba80_a.Name = "c_ba80_a"
        Me.c_ba80_a.Size = New System.Drawing.Size(70, 17)
        Me.c_ba80_a.TabIndex = 0
        Me.c_ba80_a.Text = "Baligh 80"
        Me.c_ba80_a.UseVisualStyleBackColor = True
        '
        'c_se82
        '
        Me.c_se82.Controls.Add(Me.c_se82_nke_txt)
        Me.c_se82.Controls.Add(Me.c_se82_nke)
        Me.c_se82.Controls.Add(Me.c_se82_a)
        Me.c_se82.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_se82.Location = New System.Drawing.Point(0, 100)
        Me.c_se82.Name = "c_se82"
        Me.c_se82.Size = New System.Drawing.Size(250, 50)
        Me.c_se82.TabIndex = 5
        '
        'c_se82_nke_txt
        '
        Me.c_se82_nke_txt.AutoSize = True
        Me.c_se82_nke_txt.Location = New System.Drawing.Point(24, 31)
        Me.c_se82_nke_txt.Name = "c_se82_nke_txt"
        Me.c_se82_nke_txt.Size = New System.Drawing.Size(117, 13)
        Me.c_se82_nke_txt.TabIndex = 46
        Me.c_se82_nke_txt.Text = "Coefficiente (da 6 a 12)"
        '
        'c_se82_nke
        '
        Me.c_se82_nke.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_se82_nke.Location = New System.Drawing.Point(175, 27)
        Me.c_se82_nke.Name = "c_se82_nke"
        Me.c_se82_nke.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0)
        Me.c_se82_nke.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_se82_nke.Size = New System.Drawing.Size(72, 20)
        Me.c_se82_nke.TabIndex = 45
        '
        'c_se82_a
        '
        Me.c_se82_a.AutoSize = True
        Me.c_se82_a.Location = New System.Drawing.Point(3, 3)
        Me.c_se82_a.Name = "c_se82_a"
        Me.c_se82_a.Size = New System.Drawing.Size(86, 17)
        Me.c_se82_a.TabIndex = 0
        Me.c_se82_a.Text = "Senneset 82"
        Me.c_se82_a.UseVisualStyleBackColor = True
        '
        'c_ka96
        '
        Me.c_ka96.Controls.Add(Me.c_ka96_cmm_txt)
        Me.c_ka96.Controls.Add(Me.c_ka96_cmm)
        Me.c_ka96.Controls.Add(Me.c_ka96_a)
        Me.c_ka96.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_ka96.Location = New System.Drawing.Point(0, 150)
        Me.c_ka96.Name = "c_ka96"
        Me.c_ka96.Size = New System.Drawing.Size(250, 50)
        Me.c_ka96.TabIndex = 6
        '
        'c_ka96_cmm_txt
        '
        Me.c_ka96_cmm_txt.AutoSize = True
        Me.c_ka96_cmm_txt.Location = New System.Drawing.Point(24, 31)
        Me.c_ka96_cmm_txt.Name = "c_ka96_cmm_txt"
        Me.c_ka96_cmm_txt.Size = New System.Drawing.Size(116, 13)
        Me.c_ka96_cmm_txt.TabIndex = 46
        Me.c_ka96_cmm_txt.Text = "Campo di Variabilità [%]"
        '
        'c_ka96_cmm
        '
        Me.c_ka96_cmm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ka96_cmm.Location = New System.Drawing.Point(175, 27)
        Me.c_ka96_cmm.Name = "c_ka96_cmm"
        Me.c_ka96_cmm.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0)
        Me.c_ka96_cmm.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_ka96_cmm.Size = New System.Drawing.Size(72, 20)
        Me.c_ka96_cmm.TabIndex = 45
        '
        'c_ka96_a
        '
        Me.c_ka96_a.AutoSize = True
        Me.c_ka96_a.Location = New System.Drawing.Point(3, 3)
        Me.c_ka96_a.Name = "c_ka96_a"
        Me.c_ka96_a.Size = New System.Drawing.Size(79, 17)
        Me.c_ka96_a.TabIndex = 0
        Me.c_ka96_a.Text = "Karlsrud 96"
        Me.c_ka96_a.UseVisualStyleBackColor = True
        '
        'CtrIntCptSu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_ka96)
        Me.Controls.Add(Me.c_se82)
        Me.Controls.Add(Me.c_ba80)
        Me.Controls.Add(Me.c_ag77)
        Me.Name = "CtrIntCptSu"
        Me.Size = New System.Drawing.Size(250, 200)
        Me.c_ag77.ResumeLayout(False)
        Me.c_ag77.PerformLayout()
        Me.c_ba80.ResumeLayout(False)
        Me.c_ba80.PerformLayout()
        Me.c_se82.ResumeLayout(False)
        Me.c_se82.PerformLayout()
        Me.c_ka96.ResumeLayout(False)
        Me.c_ka96.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_ag77 As System.Windows.Forms.Panel
    Friend WithEvents c_ag77_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_ba80 As System.Windows.Forms.Panel
    Friend WithEvents c_ba80_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_se82 As System.Windows.Forms.Panel
    Friend WithEvents c_se82_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_ka96 As System.Windows.Forms.Panel
    Friend WithEvents c_ka96_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_ag77_cmm_txt As System.Windows.Forms.Label
    Friend WithEvents c_ag77_cmm As MideVan.CtrNumero
    Friend WithEvents c_ba80_nk_txt As System.Windows.Forms.Label
    Friend WithEvents c_ba80_nk As MideVan.CtrNumero
    Friend WithEvents c_se82_nke_txt As System.Windows.Forms.Label
    Friend WithEvents c_se82_nke As MideVan.CtrNumero
    Friend WithEvents c_ka96_cmm_txt As System.Windows.Forms.Label
    Friend WithEvents c_ka96_cmm As MideVan.CtrNumero

End Class
