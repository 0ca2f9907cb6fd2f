<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrDatiStrumentoSpt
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
        Me.c_tp_txt = New System.Windows.Forms.Label
        Me.c_tp = New System.Windows.Forms.ComboBox
        Me.c_dp_txt = New System.Windows.Forms.Label
        Me.c_dp = New CtrNumero
        Me.c_mm_txt = New System.Windows.Forms.Label
        Me.c_mm = New CtrNumero
        Me.c_hc_txt = New System.Windows.Forms.Label
        Me.c_hc = New CtrNumero
        Me.c_pp_txt = New System.Windows.Forms.Label
        Me.c_pp = New CtrNumero
        Me.c_er_txt = New System.Windows.Forms.Label
        Me.c_er = New CtrNumero
        Me.Label2 = New System.Windows.Forms.Label
        Me.c_df = New CtrNumero
        Me.SuspendLayout()
        '
        'c_tp_txt
        '
        Me.c_tp_txt.AutoSize = True
        Me.c_tp_txt.Location = New System.Drawing.Point(3, 6)
        Me.c_tp_txt.Name = "c_tp_txt"
        Me.c_tp_txt.Size = New System.Drawing.Size(124, 13)
        Me.c_tp_txt.TabIndex = 31
        Me.c_tp_txt.Text = "Tipo di strumento (punta)"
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
        Me.c_tp.TabIndex = 30
        '
        'c_dp_txt
        '
        Me.c_dp_txt.AutoSize = True
        Me.c_dp_txt.Location = New System.Drawing.Point(3, 34)
        Me.c_dp_txt.Name = "c_dp_txt"
        Me.c_dp_txt.Size = New System.Drawing.Size(104, 13)
        Me.c_dp_txt.TabIndex = 33
        Me.c_dp_txt.Text = "Diametro della punta"
        '
        'c_dp
        '
        Me.c_dp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_dp.Location = New System.Drawing.Point(200, 30)
        Me.c_dp.Name = "c_dp"
        Me.c_dp.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_dp.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_dp.Size = New System.Drawing.Size(122, 20)
        Me.c_dp.TabIndex = 32
        '
        'c_mm_txt
        '
        Me.c_mm_txt.AutoSize = True
        Me.c_mm_txt.Location = New System.Drawing.Point(3, 86)
        Me.c_mm_txt.Name = "c_mm_txt"
        Me.c_mm_txt.Size = New System.Drawing.Size(88, 13)
        Me.c_mm_txt.TabIndex = 35
        Me.c_mm_txt.Text = "Massa del maglio"
        '
        'c_mm
        '
        Me.c_mm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mm.Location = New System.Drawing.Point(200, 82)
        Me.c_mm.Name = "c_mm"
        Me.c_mm.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Massa, UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_mm.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_mm.Size = New System.Drawing.Size(122, 20)
        Me.c_mm.TabIndex = 34
        '
        'c_hc_txt
        '
        Me.c_hc_txt.AutoSize = True
        Me.c_hc_txt.Location = New System.Drawing.Point(3, 112)
        Me.c_hc_txt.Name = "c_hc_txt"
        Me.c_hc_txt.Size = New System.Drawing.Size(138, 13)
        Me.c_hc_txt.TabIndex = 37
        Me.c_hc_txt.Text = "Altezza di caduta del maglio"
        '
        'c_hc
        '
        Me.c_hc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_hc.Location = New System.Drawing.Point(200, 108)
        Me.c_hc.Name = "c_hc"
        Me.c_hc.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_hc.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_hc.Size = New System.Drawing.Size(122, 20)
        Me.c_hc.TabIndex = 36
        '
        'c_pp_txt
        '
        Me.c_pp_txt.AutoSize = True
        Me.c_pp_txt.Location = New System.Drawing.Point(3, 60)
        Me.c_pp_txt.Name = "c_pp_txt"
        Me.c_pp_txt.Size = New System.Drawing.Size(180, 13)
        Me.c_pp_txt.TabIndex = 39
        Me.c_pp_txt.Text = "Penetrazione dello strumento (passo)"
        '
        'c_pp
        '
        Me.c_pp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pp.Location = New System.Drawing.Point(200, 56)
        Me.c_pp.Name = "c_pp"
        Me.c_pp.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_pp.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_pp.Size = New System.Drawing.Size(122, 20)
        Me.c_pp.TabIndex = 38
        '
        'c_er_txt
        '
        Me.c_er_txt.AutoSize = True
        Me.c_er_txt.Location = New System.Drawing.Point(3, 138)
        Me.c_er_txt.Name = "c_er_txt"
        Me.c_er_txt.Size = New System.Drawing.Size(134, 13)
        Me.c_er_txt.TabIndex = 41
        Me.c_er_txt.Text = "Rendimento energetico [%]"
        '
        'c_er
        '
        Me.c_er.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_er.Location = New System.Drawing.Point(200, 134)
        Me.c_er.Name = "c_er"
        Me.c_er.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_er.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_er.Size = New System.Drawing.Size(122, 20)
        Me.c_er.TabIndex = 40
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 164)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(70, 13)
        Me.Label2.TabIndex = 45
        Me.Label2.Text = "Diametro foro"
        '
        'c_df
        '
        Me.c_df.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_df.Location = New System.Drawing.Point(200, 160)
        Me.c_df.Name = "c_df"
        Me.c_df.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0!)
        Me.c_df.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_df.Size = New System.Drawing.Size(122, 20)
        Me.c_df.TabIndex = 44
        '
        'CtrDatiStrumentoSpt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.c_df)
        Me.Controls.Add(Me.c_er_txt)
        Me.Controls.Add(Me.c_er)
        Me.Controls.Add(Me.c_pp_txt)
        Me.Controls.Add(Me.c_pp)
        Me.Controls.Add(Me.c_hc_txt)
        Me.Controls.Add(Me.c_hc)
        Me.Controls.Add(Me.c_mm_txt)
        Me.Controls.Add(Me.c_mm)
        Me.Controls.Add(Me.c_dp_txt)
        Me.Controls.Add(Me.c_dp)
        Me.Controls.Add(Me.c_tp_txt)
        Me.Controls.Add(Me.c_tp)
        Me.Name = "CtrDatiStrumentoSpt"
        Me.Size = New System.Drawing.Size(325, 183)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_tp_txt As System.Windows.Forms.Label
    Friend WithEvents c_tp As System.Windows.Forms.ComboBox
    Friend WithEvents c_dp_txt As System.Windows.Forms.Label
    Friend WithEvents c_dp As CtrNumero
    Friend WithEvents c_mm_txt As System.Windows.Forms.Label
    Friend WithEvents c_mm As CtrNumero
    Friend WithEvents c_hc_txt As System.Windows.Forms.Label
    Friend WithEvents c_hc As CtrNumero
    Friend WithEvents c_pp_txt As System.Windows.Forms.Label
    Friend WithEvents c_pp As CtrNumero
    Friend WithEvents c_er_txt As System.Windows.Forms.Label
    Friend WithEvents c_er As CtrNumero
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_df As CtrNumero
End Class
