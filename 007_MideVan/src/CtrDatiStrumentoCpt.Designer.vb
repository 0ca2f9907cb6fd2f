<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrDatiStrumentoCpt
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
    'Non modificarla nella finestra dell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.c_ac = New MideVan.CtrNumero
        Me.c_tp = New System.Windows.Forms.ComboBox
        Me.c_tp_txt = New System.Windows.Forms.Label
        Me.c_ac_txt = New System.Windows.Forms.Label
        Me.c_as_txt = New System.Windows.Forms.Label
        Me.c_as = New MideVan.CtrNumero
        Me.c_aa_txt = New System.Windows.Forms.Label
        Me.c_aa = New MideVan.CtrNumero
        Me.c_an_txt = New System.Windows.Forms.Label
        Me.c_an = New MideVan.CtrNumero
        Me.c_asb_txt = New System.Windows.Forms.Label
        Me.c_asb = New MideVan.CtrNumero
        Me.c_ast_txt = New System.Windows.Forms.Label
        Me.c_ast = New MideVan.CtrNumero
        Me.SuspendLayout()
        '
        'c_ac
        '
        Me.c_ac.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ac.Location = New System.Drawing.Point(200, 30)
        Me.c_ac.Name = "c_ac"
        Me.c_ac.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ac.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, TriState.True, 0)
        Me.c_ac.Size = New System.Drawing.Size(122, 20)
        Me.c_ac.TabIndex = 27
        '
        'c_tp
        '
        Me.c_tp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_tp.FormattingEnabled = True
        Me.c_tp.Location = New System.Drawing.Point(143, 3)
        Me.c_tp.Name = "c_tp"
        Me.c_tp.Size = New System.Drawing.Size(179, 21)
        Me.c_tp.TabIndex = 28
        '
        'c_tp_txt
        '
        Me.c_tp_txt.AutoSize = True
        Me.c_tp_txt.Location = New System.Drawing.Point(3, 6)
        Me.c_tp_txt.Name = "c_tp_txt"
        Me.c_tp_txt.Size = New System.Drawing.Size(124, 13)
        Me.c_tp_txt.TabIndex = 29
        Me.c_tp_txt.Text = "Tipo di strumento (punta)"
        '
        'c_ac_txt
        '
        Me.c_ac_txt.AutoSize = True
        Me.c_ac_txt.Location = New System.Drawing.Point(3, 34)
        Me.c_ac_txt.Name = "c_ac_txt"
        Me.c_ac_txt.Size = New System.Drawing.Size(182, 13)
        Me.c_ac_txt.TabIndex = 30
        Me.c_ac_txt.Text = "Area della punta (base del cono) - Ac"
        '
        'c_as_txt
        '
        Me.c_as_txt.AutoSize = True
        Me.c_as_txt.Location = New System.Drawing.Point(3, 86)
        Me.c_as_txt.Name = "c_as_txt"
        Me.c_as_txt.Size = New System.Drawing.Size(153, 13)
        Me.c_as_txt.TabIndex = 32
        Me.c_as_txt.Text = "Area laterale del manicotto - As"
        '
        'c_as
        '
        Me.c_as.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_as.Location = New System.Drawing.Point(200, 82)
        Me.c_as.Name = "c_as"
        Me.c_as.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_as.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, TriState.True, 0)
        Me.c_as.Size = New System.Drawing.Size(122, 20)
        Me.c_as.TabIndex = 31
        '
        'c_aa_txt
        '
        Me.c_aa_txt.AutoSize = True
        Me.c_aa_txt.Location = New System.Drawing.Point(3, 164)
        Me.c_aa_txt.Name = "c_aa_txt"
        Me.c_aa_txt.Size = New System.Drawing.Size(139, 13)
        Me.c_aa_txt.TabIndex = 34
        Me.c_aa_txt.Text = "Rapporto aree punta An/Ac"
        '
        'c_aa
        '
        Me.c_aa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_aa.Location = New System.Drawing.Point(200, 160)
        Me.c_aa.Name = "c_aa"
        Me.c_aa.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_aa.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, TriState.True, 0)
        Me.c_aa.Size = New System.Drawing.Size(122, 20)
        Me.c_aa.TabIndex = 33
        '
        'c_an_txt
        '
        Me.c_an_txt.AutoSize = True
        Me.c_an_txt.Location = New System.Drawing.Point(3, 60)
        Me.c_an_txt.Name = "c_an_txt"
        Me.c_an_txt.Size = New System.Drawing.Size(122, 13)
        Me.c_an_txt.TabIndex = 36
        Me.c_an_txt.Text = "Area netta del cono - An"
        '
        'c_an
        '
        Me.c_an.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_an.Location = New System.Drawing.Point(200, 56)
        Me.c_an.Name = "c_an"
        Me.c_an.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_an.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, TriState.True, 0)
        Me.c_an.Size = New System.Drawing.Size(122, 20)
        Me.c_an.TabIndex = 35
        '
        'c_asb_txt
        '
        Me.c_asb_txt.AutoSize = True
        Me.c_asb_txt.Location = New System.Drawing.Point(3, 112)
        Me.c_asb_txt.Name = "c_asb_txt"
        Me.c_asb_txt.Size = New System.Drawing.Size(162, 13)
        Me.c_asb_txt.TabIndex = 38
        Me.c_asb_txt.Text = "Area inferiore del manicotto - Asb"
        '
        'c_asb
        '
        Me.c_asb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_asb.Location = New System.Drawing.Point(200, 108)
        Me.c_asb.Name = "c_asb"
        Me.c_asb.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_asb.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, TriState.True, 0)
        Me.c_asb.Size = New System.Drawing.Size(122, 20)
        Me.c_asb.TabIndex = 37
        '
        'c_ast_txt
        '
        Me.c_ast_txt.AutoSize = True
        Me.c_ast_txt.Location = New System.Drawing.Point(3, 138)
        Me.c_ast_txt.Name = "c_ast_txt"
        Me.c_ast_txt.Size = New System.Drawing.Size(165, 13)
        Me.c_ast_txt.TabIndex = 40
        Me.c_ast_txt.Text = "Area superiore del manicotto - Ast"
        '
        'c_ast
        '
        Me.c_ast.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ast.Location = New System.Drawing.Point(200, 134)
        Me.c_ast.Name = "c_ast"
        Me.c_ast.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ast.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, TriState.True, 0)
        Me.c_ast.Size = New System.Drawing.Size(122, 20)
        Me.c_ast.TabIndex = 39
        '
        'CtrDatiStrumentoCpt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_ast_txt)
        Me.Controls.Add(Me.c_ast)
        Me.Controls.Add(Me.c_asb_txt)
        Me.Controls.Add(Me.c_asb)
        Me.Controls.Add(Me.c_an_txt)
        Me.Controls.Add(Me.c_an)
        Me.Controls.Add(Me.c_aa_txt)
        Me.Controls.Add(Me.c_aa)
        Me.Controls.Add(Me.c_as_txt)
        Me.Controls.Add(Me.c_as)
        Me.Controls.Add(Me.c_ac_txt)
        Me.Controls.Add(Me.c_tp_txt)
        Me.Controls.Add(Me.c_tp)
        Me.Controls.Add(Me.c_ac)
        Me.Name = "CtrDatiStrumentoCpt"
        Me.Size = New System.Drawing.Size(325, 184)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_ac As MideVan.CtrNumero
    Friend WithEvents c_tp As System.Windows.Forms.ComboBox
    Friend WithEvents c_tp_txt As System.Windows.Forms.Label
    Friend WithEvents c_ac_txt As System.Windows.Forms.Label
    Friend WithEvents c_as_txt As System.Windows.Forms.Label
    Friend WithEvents c_as As MideVan.CtrNumero
    Friend WithEvents c_aa_txt As System.Windows.Forms.Label
    Friend WithEvents c_aa As MideVan.CtrNumero
    Friend WithEvents c_an_txt As System.Windows.Forms.Label
    Friend WithEvents c_an As MideVan.CtrNumero
    Friend WithEvents c_asb_txt As System.Windows.Forms.Label
    Friend WithEvents c_asb As MideVan.CtrNumero
    Friend WithEvents c_ast_txt As System.Windows.Forms.Label
    Friend WithEvents c_ast As MideVan.CtrNumero

End Class
