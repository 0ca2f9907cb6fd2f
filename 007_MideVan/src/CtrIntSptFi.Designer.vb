<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntSptFi
    Inherits System.Windows.Forms.UserControl

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    Friend WithEvents c_dm71 As System.Windows.Forms.Panel

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents c_dm71_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_ph74 As System.Windows.Forms.Panel
    Friend WithEvents c_ph74_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_sc75 As System.Windows.Forms.Panel
    Friend WithEvents c_sc75_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_mi78 As System.Windows.Forms.Panel
    Friend WithEvents c_mi78_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_sr82 As System.Windows.Forms.Panel
    Friend WithEvents c_sr82_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_sj82 As System.Windows.Forms.Panel
    Friend WithEvents c_sj82_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_hu96 As System.Windows.Forms.Panel
    Friend WithEvents c_hu96_a As System.Windows.Forms.CheckBox
    Friend WithEvents c_hu96_cmm As MideVan.CtrNumero
    Friend WithEvents c_hu96_cmm_txt As System.Windows.Forms.Label

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_dm71 = New System.Windows.Forms.Panel
        Me.c_dm71_a = New System.Windows.Forms.CheckBox
        Me.c_ph74_a = New System.Windows.Forms.CheckBox
        Me.c_ph74 = New System.Windows.Forms.Panel
        Me.c_sc75_a = New System.Windows.Forms.CheckBox
        Me.c_sc75 = New System.Windows.Forms.Panel
        Me.c_mi78 = New System.Windows.Forms.Panel
        Me.c_mi78_a = New System.Windows.Forms.CheckBox
        Me.c_sr82 = New System.Windows.Forms.Panel
        Me.c_sr82_a = New System.Windows.Forms.CheckBox
        Me.c_sj82 = New System.Windows.Forms.Panel
        Me.c_sj82_a = New System.Windows.Forms.CheckBox
        Me.c_hu96 = New System.Windows.Forms.Panel
        Me.c_hu96_cmm_txt = New System.Windows.Forms.Label
        Me.c_hu96_cmm = New MideVan.CtrNumero
        Me.c_hu96_a = New System.Windows.Forms.CheckBox
        Me.c_dm71.SuspendLayout()
        Me.c_ph74.SuspendLayout()
        Me.c_sc75.SuspendLayout()
        Me.c_mi78.SuspendLayout()
        Me.c_sr82.SuspendLayout()
        Me.c_sj82.SuspendLayout()
        Me.c_hu96.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_dm71
        '
        Me.c_dm71.Controls.Add(Me.c_dm71_a)
        Me.c_dm71.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_dm71.Location = New System.Drawing.Point(0, 0)
        Me.c_dm71.Name = "c_dm71"
        Me.c_dm71.Size = New System.Drawing.Size(250, 23)
        Me.c_dm71.TabIndex = 0
        '
        'c_dm71_a
        '
        Me.c_dm71_a.AutoSize = True
        Me.c_dm71_a.Location = New System.Drawing.Point(3, 3)
        Me.c_dm71_a.Name = "c_dm71_a"
        Me.c_dm71_a.Size = New System.Drawing.Size(83, 17)
        Me.c_dm71_a.TabIndex = 0
        Me.c_dm71_a.Text = "De Mello 71"
        Me.c_dm71_a.UseVisualStyleBackColor = True
        '
        'c_ph74_a
        '
        Me.c_ph74_a.AutoSize = True
        Me.c_ph74_a.Location = New System.Drawing.Point(3, 3)
        Me.c_ph74_a.Name = "c_ph74_a"
        Me.c_ph74_a.Size = New System.Drawing.Size(158, 17)
        Me.c_ph74_a.TabIndex = 0
        Me.c_ph74_a.Text = "Peck Hanson Thornburn 74"
        Me.c_ph74_a.UseVisualStyleBackColor = True
        '
        'c_ph74
        '
        Me.c_ph74.Controls.Add(Me.c_ph74_a)
        Me.c_ph74.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_ph74.Location = New System.Drawing.Point(0, 23)
        Me.c_ph74.Name = "c_ph74"
        Me.c_ph74.Size = New System.Drawing.Size(250, 23)
        Me.c_ph74.TabIndex = 1
        '
        'c_sc75_a
        '
        Me.c_sc75_a.AutoSize = True
        Me.c_sc75_a.Location = New System.Drawing.Point(3, 3)
        Me.c_sc75_a.Name = "c_sc75_a"
        Me.c_sc75_a.Size = New System.Drawing.Size(106, 17)
        Me.c_sc75_a.TabIndex = 0
        Me.c_sc75_a.Text = "Schmertmann 75"
        Me.c_sc75_a.UseVisualStyleBackColor = True
        '
        'c_sc75
        '
        Me.c_sc75.Controls.Add(Me.c_sc75_a)
        Me.c_sc75.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_sc75.Location = New System.Drawing.Point(0, 46)
        Me.c_sc75.Name = "c_sc75"
        Me.c_sc75.Size = New System.Drawing.Size(250, 23)
        Me.c_sc75.TabIndex = 2
        '
        'c_mi78
        '
        Me.c_mi78.Controls.Add(Me.c_mi78_a)
        Me.c_mi78.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_mi78.Location = New System.Drawing.Point(0, 69)
        Me.c_mi78.Name = "c_mi78"
        Me.c_mi78.Size = New System.Drawing.Size(250, 23)
        Me.c_mi78.TabIndex = 3
        '
        'c_mi78_a
        '
        Me.c_mi78_a.AutoSize = True
        Me.c_mi78_a.Location = New System.Drawing.Point(3, 3)
        Me.c_mi78_a.Name = "c_mi78_a"
        Me.c_mi78_a.Size = New System.Drawing.Size(77, 17)
        Me.c_mi78_a.TabIndex = 0
        Me.c_mi78_a.Text = "Mitchell 78"
        Me.c_mi78_a.UseVisualStyleBackColor = True
        '
        'c_sr82
        '
        Me.c_sr82.Controls.Add(Me.c_sr82_a)
        Me.c_sr82.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_sr82.Location = New System.Drawing.Point(0, 115)
        Me.c_sr82.Name = "c_sr82"
        Me.c_sr82.Size = New System.Drawing.Size(250, 23)
        Me.c_sr82.TabIndex = 4
        '
        'c_sr82_a
        '
        Me.c_sr82_a.AutoSize = True
        Me.c_sr82_a.Location = New System.Drawing.Point(3, 3)
        Me.c_sr82_a.Name = "c_sr82_a"
        Me.c_sr82_a.Size = New System.Drawing.Size(121, 17)
        Me.c_sr82_a.TabIndex = 0
        Me.c_sr82_a.Text = "Shioi Fukuni Rbs 82"
        Me.c_sr82_a.UseVisualStyleBackColor = True
        '
        'c_sj82
        '
        Me.c_sj82.Controls.Add(Me.c_sj82_a)
        Me.c_sj82.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_sj82.Location = New System.Drawing.Point(0, 92)
        Me.c_sj82.Name = "c_sj82"
        Me.c_sj82.Size = New System.Drawing.Size(250, 23)
        Me.c_sj82.TabIndex = 5
        '
        'c_sj82_a
        '
        Me.c_sj82_a.AutoSize = True
        Me.c_sj82_a.Location = New System.Drawing.Point(3, 3)
        Me.c_sj82_a.Name = "c_sj82_a"
        Me.c_sj82_a.Size = New System.Drawing.Size(116, 17)
        Me.c_sj82_a.TabIndex = 0
        Me.c_sj82_a.Text = "Shioi Fukuni Jnr 82"
        Me.c_sj82_a.UseVisualStyleBackColor = True
        '
        'c_hu96
        '
        Me.c_hu96.Controls.Add(Me.c_hu96_cmm_txt)
        Me.c_hu96.Controls.Add(Me.c_hu96_cmm)
        Me.c_hu96.Controls.Add(Me.c_hu96_a)
        Me.c_hu96.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_hu96.Location = New System.Drawing.Point(0, 138)
        Me.c_hu96.Name = "c_hu96"
        Me.c_hu96.Size = New System.Drawing.Size(250, 50)
        Me.c_hu96.TabIndex = 6
        '
        'c_hu96_cmm_txt
        '
        Me.c_hu96_cmm_txt.AutoSize = True
        Me.c_hu96_cmm_txt.Location = New System.Drawing.Point(24, 31)
        Me.c_hu96_cmm_txt.Name = "c_hu96_cmm_txt"
        Me.c_hu96_cmm_txt.Size = New System.Drawing.Size(116, 13)
        Me.c_hu96_cmm_txt.TabIndex = 44
        Me.c_hu96_cmm_txt.Text = "Campo di Variabilità [%]"
        '
        'c_hu96_cmm
        '
        Me.c_hu96_cmm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_hu96_cmm.Location = New System.Drawing.Point(175, 27)
        Me.c_hu96_cmm.Name = "c_hu96_cmm"
        Me.c_hu96_cmm.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_hu96_cmm.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, 0)
        Me.c_hu96_cmm.Size = New System.Drawing.Size(72, 20)
        Me.c_hu96_cmm.TabIndex = 43
        '
        'c_hu96_a
        '
        Me.c_hu96_a.AutoSize = True
        Me.c_hu96_a.Location = New System.Drawing.Point(3, 3)
        Me.c_hu96_a.Name = "c_hu96_a"
        Me.c_hu96_a.Size = New System.Drawing.Size(125, 17)
        Me.c_hu96_a.TabIndex = 0
        Me.c_hu96_a.Text = "Hatanaka Uchida 96"
        Me.c_hu96_a.UseVisualStyleBackColor = True
        '
        'CtrIntSptFi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_hu96)
        Me.Controls.Add(Me.c_sr82)
        Me.Controls.Add(Me.c_sj82)
        Me.Controls.Add(Me.c_mi78)
        Me.Controls.Add(Me.c_sc75)
        Me.Controls.Add(Me.c_ph74)
        Me.Controls.Add(Me.c_dm71)
        Me.Name = "CtrIntSptFi"
        Me.Size = New System.Drawing.Size(250, 191)
        Me.c_dm71.ResumeLayout(False)
        Me.c_dm71.PerformLayout()
        Me.c_ph74.ResumeLayout(False)
        Me.c_ph74.PerformLayout()
        Me.c_sc75.ResumeLayout(False)
        Me.c_sc75.PerformLayout()
        Me.c_mi78.ResumeLayout(False)
        Me.c_mi78.PerformLayout()
        Me.c_sr82.ResumeLayout(False)
        Me.c_sr82.PerformLayout()
        Me.c_sj82.ResumeLayout(False)
        Me.c_sj82.PerformLayout()
        Me.c_hu96.ResumeLayout(False)
        Me.c_hu96.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
