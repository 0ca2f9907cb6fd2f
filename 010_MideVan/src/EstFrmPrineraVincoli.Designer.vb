<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstFrmPrineraVincoli
    Inherits System.Windows.Forms.Form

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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstFrmPrineraVincoli))
        Me.c_lv = New System.Windows.Forms.ListView()
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_gen_sx = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_vin_nome = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_gen_sy = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_gen_sz = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_gen_rx = New MideVan.CtrNumero()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_gen_ry = New MideVan.CtrNumero()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_gen_rz = New MideVan.CtrNumero()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_msg = New MideVan.AppMsgMessageBox(Me.components)
        Me.Label8 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_lv
        '
        Me.c_lv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.c_lv.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.c_lv.Location = New System.Drawing.Point(12, 44)
        Me.c_lv.MultiSelect = False
        Me.c_lv.Name = "c_lv"
        Me.c_lv.ShowItemToolTips = True
        Me.c_lv.Size = New System.Drawing.Size(630, 190)
        Me.c_lv.TabIndex = 0
        Me.c_lv.UseCompatibleStateImageBehavior = False
        Me.c_lv.View = System.Windows.Forms.View.Details
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(567, 379)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 4
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(486, 379)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 3
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_gen_sx
        '
        Me.c_gen_sx.Location = New System.Drawing.Point(163, 49)
        Me.c_gen_sx.Name = "c_gen_sx"
        Me.c_gen_sx.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gen_sx.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_gen_sx.Size = New System.Drawing.Size(130, 20)
        Me.c_gen_sx.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(6, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(141, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "      Spostamento secondo X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_vin_nome
        '
        Me.c_vin_nome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vin_nome.Location = New System.Drawing.Point(257, 21)
        Me.c_vin_nome.MaxLength = 19
        Me.c_vin_nome.Name = "c_vin_nome"
        Me.c_vin_nome.Size = New System.Drawing.Size(352, 20)
        Me.c_vin_nome.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(6, 78)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(141, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "      Spostamento secondo Y"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_gen_sy
        '
        Me.c_gen_sy.Location = New System.Drawing.Point(163, 75)
        Me.c_gen_sy.Name = "c_gen_sy"
        Me.c_gen_sy.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gen_sy.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_gen_sy.Size = New System.Drawing.Size(130, 20)
        Me.c_gen_sy.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(6, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(141, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "      Spostamento secondo Z"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_gen_sz
        '
        Me.c_gen_sz.Location = New System.Drawing.Point(163, 101)
        Me.c_gen_sz.Name = "c_gen_sz"
        Me.c_gen_sz.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gen_sz.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_gen_sz.Size = New System.Drawing.Size(130, 20)
        Me.c_gen_sz.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(326, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(127, 13)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "      Rotazione intorno a X"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_gen_rx
        '
        Me.c_gen_rx.Location = New System.Drawing.Point(469, 49)
        Me.c_gen_rx.Name = "c_gen_rx"
        Me.c_gen_rx.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gen_rx.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_gen_rx.Size = New System.Drawing.Size(140, 20)
        Me.c_gen_rx.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(326, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(127, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "      Rotazione intorno a Y"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_gen_ry
        '
        Me.c_gen_ry.Location = New System.Drawing.Point(469, 75)
        Me.c_gen_ry.Name = "c_gen_ry"
        Me.c_gen_ry.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gen_ry.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_gen_ry.Size = New System.Drawing.Size(140, 20)
        Me.c_gen_ry.TabIndex = 14
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(326, 104)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(127, 13)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "      Rotazione intorno a Z"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_gen_rz
        '
        Me.c_gen_rz.Location = New System.Drawing.Point(469, 101)
        Me.c_gen_rz.Name = "c_gen_rz"
        Me.c_gen_rz.NumGrandezza = New UMisGrandezza("", UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gen_rz.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_gen_rz.Size = New System.Drawing.Size(140, 20)
        Me.c_gen_rz.TabIndex = 16
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(6, 24)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(221, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "      Descrizione del vincolo (max. 19 caratteri)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 9)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(490, 26)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Elenco delle schede vincolo definite in Prinera. Si possono inserire nuove schede " & _
            "di tipo """"Generale"", " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "oppure si può sovrascrivere una scheda" & _
            " di tipo ""Generale"" esistente, selezionandola dall'elenco."
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.c_gen_sx)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.c_vin_nome)
        Me.GroupBox1.Controls.Add(Me.c_gen_rz)
        Me.GroupBox1.Controls.Add(Me.c_gen_sy)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.c_gen_ry)
        Me.GroupBox1.Controls.Add(Me.c_gen_sz)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.c_gen_rx)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 240)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(630, 133)
        Me.GroupBox1.TabIndex = 20
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Caratteristiche del nuovo vincolo che sarà inserito o sostituirà uno esistente."
        '
        'EstFrmPrineraVincoli
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(654, 414)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.c_lv)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstFrmPrineraVincoli"
        Me.ShowInTaskbar = False
        Me.Text = "Inserimento vincolo Generale"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_lv As System.Windows.Forms.ListView
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_gen_sx As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_vin_nome As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_gen_sy As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_gen_sz As MideVan.CtrNumero
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_gen_rx As MideVan.CtrNumero
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_gen_ry As MideVan.CtrNumero
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_gen_rz As MideVan.CtrNumero
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_msg As MideVan.AppMsgMessageBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
End Class
