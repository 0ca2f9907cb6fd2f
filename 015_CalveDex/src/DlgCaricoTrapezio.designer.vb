<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgCaricoTrapezio
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Deve essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgCaricoTrapezio))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_v1 = New MideVan.CtrNumero()
        Me.c_x1 = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_v0 = New MideVan.CtrNumero()
        Me.c_x0 = New MideVan.CtrNumero()
        Me.c_cond = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_bt_canc = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_desc = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(13, 115)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 13)
        Me.Label4.TabIndex = 25
        Me.Label4.Text = "Coordinata finale"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 89)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(75, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Intensità finale"
        '
        'c_v1
        '
        Me.c_v1.Location = New System.Drawing.Point(111, 85)
        Me.c_v1.Name = "c_v1"
        Me.c_v1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.CaricoLineare, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_v1.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, 0)
        Me.c_v1.Size = New System.Drawing.Size(163, 20)
        Me.c_v1.TabIndex = 5
        '
        'c_x1
        '
        Me.c_x1.Location = New System.Drawing.Point(111, 111)
        Me.c_x1.Name = "c_x1"
        Me.c_x1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_x1.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, 0)
        Me.c_x1.Size = New System.Drawing.Size(163, 20)
        Me.c_x1.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(13, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(92, 13)
        Me.Label3.TabIndex = 21
        Me.Label3.Text = "Coordinata iniziale"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 37)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(81, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "Intensità iniziale"
        '
        'c_v0
        '
        Me.c_v0.Location = New System.Drawing.Point(111, 33)
        Me.c_v0.Name = "c_v0"
        Me.c_v0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.CaricoLineare, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_v0.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, 0)
        Me.c_v0.Size = New System.Drawing.Size(163, 20)
        Me.c_v0.TabIndex = 3
        '
        'c_x0
        '
        Me.c_x0.Location = New System.Drawing.Point(111, 59)
        Me.c_x0.Name = "c_x0"
        Me.c_x0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_x0.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, -1, 0)
        Me.c_x0.Size = New System.Drawing.Size(163, 20)
        Me.c_x0.TabIndex = 4
        '
        'c_cond
        '
        Me.c_cond.FormattingEnabled = True
        Me.c_cond.Location = New System.Drawing.Point(77, 6)
        Me.c_cond.Name = "c_cond"
        Me.c_cond.Size = New System.Drawing.Size(197, 21)
        Me.c_cond.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Condizione"
        '
        'c_bt_canc
        '
        Me.c_bt_canc.Image = CType(resources.GetObject("c_bt_canc.Image"), System.Drawing.Image)
        Me.c_bt_canc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_canc.Location = New System.Drawing.Point(199, 163)
        Me.c_bt_canc.Name = "c_bt_canc"
        Me.c_bt_canc.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_canc.TabIndex = 1
        Me.c_bt_canc.Text = "    Annulla"
        Me.c_bt_canc.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(118, 163)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 0
        Me.c_bt_ok.Text = "OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_desc
        '
        Me.c_desc.Location = New System.Drawing.Point(111, 137)
        Me.c_desc.Name = "c_desc"
        Me.c_desc.Size = New System.Drawing.Size(163, 20)
        Me.c_desc.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 140)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(62, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Descrizione"
        '
        'DlgCaricoTrapezio
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(286, 196)
        Me.Controls.Add(Me.c_desc)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.c_bt_canc)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.c_v1)
        Me.Controls.Add(Me.c_x1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.c_v0)
        Me.Controls.Add(Me.c_x0)
        Me.Controls.Add(Me.c_cond)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgCaricoTrapezio"
        Me.ShowInTaskbar = False
        Me.Text = "Carico Trapezio"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents c_v1 As MideVan.CtrNumero
    Friend WithEvents c_x1 As MideVan.CtrNumero
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents c_v0 As MideVan.CtrNumero
    Friend WithEvents c_x0 As MideVan.CtrNumero
    Friend WithEvents c_cond As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents c_bt_canc As Button
    Friend WithEvents c_bt_ok As Button
    Friend WithEvents c_desc As TextBox
    Friend WithEvents Label6 As Label
End Class
