<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrIntOpzStatistica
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_mets = New System.Windows.Forms.ComboBox()
        Me.c_er_txt = New System.Windows.Forms.Label()
        Me.c_cv_coe = New MideVan.CtrNumero()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.c_cv_su = New MideVan.CtrNumero()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_cv_fi_sab = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_cv_fi_lim = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_cv_fi_arg = New MideVan.CtrNumero()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_metn = New System.Windows.Forms.ComboBox()
        Me.c_metnn = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1.SuspendLayout()
        CType(Me.c_metnn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Situazione:"
        '
        'c_mets
        '
        Me.c_mets.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mets.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_mets.FormattingEnabled = True
        Me.c_mets.Location = New System.Drawing.Point(78, 3)
        Me.c_mets.Name = "c_mets"
        Me.c_mets.Size = New System.Drawing.Size(242, 21)
        Me.c_mets.TabIndex = 6
        '
        'c_er_txt
        '
        Me.c_er_txt.AutoSize = True
        Me.c_er_txt.Location = New System.Drawing.Point(6, 22)
        Me.c_er_txt.Name = "c_er_txt"
        Me.c_er_txt.Size = New System.Drawing.Size(15, 13)
        Me.c_er_txt.TabIndex = 43
        Me.c_er_txt.Text = "c'"
        '
        'c_cv_coe
        '
        Me.c_cv_coe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cv_coe.Location = New System.Drawing.Point(155, 19)
        Me.c_cv_coe.Name = "c_cv_coe"
        Me.c_cv_coe.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_cv_coe.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_cv_coe.Size = New System.Drawing.Size(156, 20)
        Me.c_cv_coe.TabIndex = 42
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.c_cv_su)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.c_cv_fi_sab)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.c_cv_fi_lim)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.c_cv_fi_arg)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.c_cv_coe)
        Me.GroupBox1.Controls.Add(Me.c_er_txt)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 57)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(317, 148)
        Me.GroupBox1.TabIndex = 44
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Coefficienti di Variazione"
        '
        'c_cv_su
        '
        Me.c_cv_su.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cv_su.Location = New System.Drawing.Point(155, 123)
        Me.c_cv_su.Name = "c_cv_su"
        Me.c_cv_su.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_cv_su.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_cv_su.Size = New System.Drawing.Size(156, 20)
        Me.c_cv_su.TabIndex = 50
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(18, 13)
        Me.Label5.TabIndex = 51
        Me.Label5.Text = "su"
        '
        'c_cv_fi_sab
        '
        Me.c_cv_fi_sab.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cv_fi_sab.Location = New System.Drawing.Point(155, 97)
        Me.c_cv_fi_sab.Name = "c_cv_fi_sab"
        Me.c_cv_fi_sab.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_cv_fi_sab.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_cv_fi_sab.Size = New System.Drawing.Size(156, 20)
        Me.c_cv_fi_sab.TabIndex = 48
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "fi, sabbie"
        '
        'c_cv_fi_lim
        '
        Me.c_cv_fi_lim.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cv_fi_lim.Location = New System.Drawing.Point(155, 71)
        Me.c_cv_fi_lim.Name = "c_cv_fi_lim"
        Me.c_cv_fi_lim.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_cv_fi_lim.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_cv_fi_lim.Size = New System.Drawing.Size(156, 20)
        Me.c_cv_fi_lim.TabIndex = 46
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 13)
        Me.Label3.TabIndex = 47
        Me.Label3.Text = "fi, limi"
        '
        'c_cv_fi_arg
        '
        Me.c_cv_fi_arg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cv_fi_arg.Location = New System.Drawing.Point(155, 45)
        Me.c_cv_fi_arg.Name = "c_cv_fi_arg"
        Me.c_cv_fi_arg.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.c_cv_fi_arg.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_cv_fi_arg.Size = New System.Drawing.Size(156, 20)
        Me.c_cv_fi_arg.TabIndex = 44
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(45, 13)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "fi, argille"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 33)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(123, 13)
        Me.Label6.TabIndex = 46
        Me.Label6.Text = "Numerosità campionaria:"
        '
        'c_metn
        '
        Me.c_metn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_metn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_metn.FormattingEnabled = True
        Me.c_metn.Location = New System.Drawing.Point(140, 30)
        Me.c_metn.Name = "c_metn"
        Me.c_metn.Size = New System.Drawing.Size(124, 21)
        Me.c_metn.TabIndex = 45
        '
        'c_metnn
        '
        Me.c_metnn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_metnn.Location = New System.Drawing.Point(270, 30)
        Me.c_metnn.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.c_metnn.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_metnn.Name = "c_metnn"
        Me.c_metnn.Size = New System.Drawing.Size(50, 20)
        Me.c_metnn.TabIndex = 47
        Me.c_metnn.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'CtrIntOpzStatistica
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_metnn)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.c_metn)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_mets)
        Me.Name = "CtrIntOpzStatistica"
        Me.Size = New System.Drawing.Size(323, 208)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.c_metnn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_mets As System.Windows.Forms.ComboBox
    Friend WithEvents c_er_txt As System.Windows.Forms.Label
    Friend WithEvents c_cv_coe As MideVan.CtrNumero
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_cv_su As MideVan.CtrNumero
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_cv_fi_sab As MideVan.CtrNumero
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_cv_fi_lim As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_cv_fi_arg As MideVan.CtrNumero
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_metn As System.Windows.Forms.ComboBox
    Friend WithEvents c_metnn As System.Windows.Forms.NumericUpDown

End Class
