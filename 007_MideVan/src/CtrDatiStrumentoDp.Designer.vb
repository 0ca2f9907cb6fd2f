<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrDatiStrumentoDp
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
        Me.c_tp_txt = New System.Windows.Forms.Label()
        Me.c_tp = New System.Windows.Forms.ComboBox()
        Me.c_mm_txt = New System.Windows.Forms.Label()
        Me.c_mm = New MideVan.CtrNumero()
        Me.c_hc_txt = New System.Windows.Forms.Label()
        Me.c_hc = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_mt = New MideVan.CtrNumero()
        Me.c_dp_txt = New System.Windows.Forms.Label()
        Me.c_dp = New MideVan.CtrNumero()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_ap = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_da = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_ma = New MideVan.CtrNumero()
        Me.c_er_txt = New System.Windows.Forms.Label()
        Me.c_er = New MideVan.CtrNumero()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_pp = New MideVan.CtrNumero()
        Me.SuspendLayout()
        '
        'c_tp_txt
        '
        Me.c_tp_txt.AutoSize = True
        Me.c_tp_txt.Location = New System.Drawing.Point(3, 6)
        Me.c_tp_txt.Name = "c_tp_txt"
        Me.c_tp_txt.Size = New System.Drawing.Size(88, 13)
        Me.c_tp_txt.TabIndex = 33
        Me.c_tp_txt.Text = "Tipo di strumento"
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
        Me.c_tp.TabIndex = 32
        '
        'c_mm_txt
        '
        Me.c_mm_txt.AutoSize = True
        Me.c_mm_txt.Location = New System.Drawing.Point(3, 34)
        Me.c_mm_txt.Name = "c_mm_txt"
        Me.c_mm_txt.Size = New System.Drawing.Size(88, 13)
        Me.c_mm_txt.TabIndex = 37
        Me.c_mm_txt.Text = "Massa del maglio"
        '
        'c_mm
        '
        Me.c_mm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mm.Location = New System.Drawing.Point(200, 30)
        Me.c_mm.Name = "c_mm"
        Me.c_mm.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Forza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_mm.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_mm.Size = New System.Drawing.Size(122, 20)
        Me.c_mm.TabIndex = 36
        '
        'c_hc_txt
        '
        Me.c_hc_txt.AutoSize = True
        Me.c_hc_txt.Location = New System.Drawing.Point(3, 60)
        Me.c_hc_txt.Name = "c_hc_txt"
        Me.c_hc_txt.Size = New System.Drawing.Size(138, 13)
        Me.c_hc_txt.TabIndex = 39
        Me.c_hc_txt.Text = "Altezza di caduta del maglio"
        '
        'c_hc
        '
        Me.c_hc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_hc.Location = New System.Drawing.Point(200, 56)
        Me.c_hc.Name = "c_hc"
        Me.c_hc.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_hc.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_hc.Size = New System.Drawing.Size(122, 20)
        Me.c_hc.TabIndex = 38
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 86)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(136, 13)
        Me.Label1.TabIndex = 41
        Me.Label1.Text = "Massa della testa di battuta"
        '
        'c_mt
        '
        Me.c_mt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mt.Location = New System.Drawing.Point(200, 82)
        Me.c_mt.Name = "c_mt"
        Me.c_mt.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Forza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_mt.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_mt.Size = New System.Drawing.Size(122, 20)
        Me.c_mt.TabIndex = 40
        '
        'c_dp_txt
        '
        Me.c_dp_txt.AutoSize = True
        Me.c_dp_txt.Location = New System.Drawing.Point(3, 112)
        Me.c_dp_txt.Name = "c_dp_txt"
        Me.c_dp_txt.Size = New System.Drawing.Size(104, 13)
        Me.c_dp_txt.TabIndex = 43
        Me.c_dp_txt.Text = "Diametro della punta"
        '
        'c_dp
        '
        Me.c_dp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_dp.Location = New System.Drawing.Point(200, 108)
        Me.c_dp.Name = "c_dp"
        Me.c_dp.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_dp.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_dp.Size = New System.Drawing.Size(122, 20)
        Me.c_dp.TabIndex = 42
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 138)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(84, 13)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Area della punta"
        '
        'c_ap
        '
        Me.c_ap.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ap.Location = New System.Drawing.Point(200, 134)
        Me.c_ap.Name = "c_ap"
        Me.c_ap.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Superficie, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ap.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_ap.Size = New System.Drawing.Size(122, 20)
        Me.c_ap.TabIndex = 44
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 190)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 13)
        Me.Label3.TabIndex = 49
        Me.Label3.Text = "Diametro delle aste"
        '
        'c_da
        '
        Me.c_da.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_da.Location = New System.Drawing.Point(200, 186)
        Me.c_da.Name = "c_da"
        Me.c_da.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_da.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_da.Size = New System.Drawing.Size(122, 20)
        Me.c_da.TabIndex = 48
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 164)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 13)
        Me.Label4.TabIndex = 47
        Me.Label4.Text = "Massa delle aste"
        '
        'c_ma
        '
        Me.c_ma.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ma.Location = New System.Drawing.Point(200, 160)
        Me.c_ma.Name = "c_ma"
        Me.c_ma.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Forza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ma.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_ma.Size = New System.Drawing.Size(122, 20)
        Me.c_ma.TabIndex = 46
        '
        'c_er_txt
        '
        Me.c_er_txt.AutoSize = True
        Me.c_er_txt.Location = New System.Drawing.Point(3, 242)
        Me.c_er_txt.Name = "c_er_txt"
        Me.c_er_txt.Size = New System.Drawing.Size(134, 13)
        Me.c_er_txt.TabIndex = 51
        Me.c_er_txt.Text = "Rendimento energetico [%]"
        '
        'c_er
        '
        Me.c_er.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_er.Location = New System.Drawing.Point(200, 238)
        Me.c_er.Name = "c_er"
        Me.c_er.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_er.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_er.Size = New System.Drawing.Size(122, 20)
        Me.c_er.TabIndex = 50
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 216)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(110, 13)
        Me.Label5.TabIndex = 53
        Me.Label5.Text = "Passo dello strumento"
        '
        'c_pp
        '
        Me.c_pp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pp.Location = New System.Drawing.Point(200, 212)
        Me.c_pp.Name = "c_pp"
        Me.c_pp.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_pp.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_pp.Size = New System.Drawing.Size(122, 20)
        Me.c_pp.TabIndex = 52
        '
        'CtrDatiStrumentoDp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.c_pp)
        Me.Controls.Add(Me.c_er_txt)
        Me.Controls.Add(Me.c_er)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.c_da)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.c_ma)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.c_ap)
        Me.Controls.Add(Me.c_dp_txt)
        Me.Controls.Add(Me.c_dp)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_mt)
        Me.Controls.Add(Me.c_hc_txt)
        Me.Controls.Add(Me.c_hc)
        Me.Controls.Add(Me.c_mm_txt)
        Me.Controls.Add(Me.c_mm)
        Me.Controls.Add(Me.c_tp_txt)
        Me.Controls.Add(Me.c_tp)
        Me.Name = "CtrDatiStrumentoDp"
        Me.Size = New System.Drawing.Size(325, 260)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_tp_txt As System.Windows.Forms.Label
    Friend WithEvents c_tp As System.Windows.Forms.ComboBox
    Friend WithEvents c_mm_txt As System.Windows.Forms.Label
    Friend WithEvents c_mm As MideVan.CtrNumero
    Friend WithEvents c_hc_txt As System.Windows.Forms.Label
    Friend WithEvents c_hc As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_mt As MideVan.CtrNumero
    Friend WithEvents c_dp_txt As System.Windows.Forms.Label
    Friend WithEvents c_dp As MideVan.CtrNumero
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_ap As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_da As MideVan.CtrNumero
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_ma As MideVan.CtrNumero
    Friend WithEvents c_er_txt As System.Windows.Forms.Label
    Friend WithEvents c_er As MideVan.CtrNumero
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_pp As MideVan.CtrNumero

End Class
