<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgOpzioniRelazione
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgOpzioniRelazione))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.c_s0 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.c_i1 = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.c_d1 = New System.Windows.Forms.NumericUpDown
        Me.c_d0 = New System.Windows.Forms.NumericUpDown
        Me.c_i0 = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.c_bt_canc = New System.Windows.Forms.Button
        Me.c_bt_ok = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.c_s1 = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.c_i2 = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.c_s2 = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.c_i3 = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.c_bt_re = New System.Windows.Forms.Button
        Me.c_b0 = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.c_i1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_d1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_d0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_i0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.c_i2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.c_i3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.c_b0)
        Me.GroupBox1.Controls.Add(Me.c_s0)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.c_i1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.c_d1)
        Me.GroupBox1.Controls.Add(Me.c_d0)
        Me.GroupBox1.Controls.Add(Me.c_i0)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(303, 179)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Immagini"
        '
        'c_s0
        '
        Me.c_s0.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.c_s0.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.c_s0.FormattingEnabled = True
        Me.c_s0.Location = New System.Drawing.Point(95, 146)
        Me.c_s0.Name = "c_s0"
        Me.c_s0.Size = New System.Drawing.Size(202, 21)
        Me.c_s0.TabIndex = 27
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 149)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 26
        Me.Label7.Text = "Tipo carattere"
        '
        'c_i1
        '
        Me.c_i1.Location = New System.Drawing.Point(234, 118)
        Me.c_i1.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.c_i1.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.c_i1.Name = "c_i1"
        Me.c_i1.Size = New System.Drawing.Size(63, 20)
        Me.c_i1.TabIndex = 25
        Me.c_i1.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 120)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(165, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Altezza carattere per le didascalie"
        '
        'c_d1
        '
        Me.c_d1.DecimalPlaces = 1
        Me.c_d1.Location = New System.Drawing.Point(234, 92)
        Me.c_d1.Maximum = New Decimal(New Integer() {240, 0, 0, 65536})
        Me.c_d1.Minimum = New Decimal(New Integer() {50, 0, 0, 65536})
        Me.c_d1.Name = "c_d1"
        Me.c_d1.Size = New System.Drawing.Size(63, 20)
        Me.c_d1.TabIndex = 23
        Me.c_d1.Value = New Decimal(New Integer() {100, 0, 0, 65536})
        '
        'c_d0
        '
        Me.c_d0.DecimalPlaces = 1
        Me.c_d0.Location = New System.Drawing.Point(234, 66)
        Me.c_d0.Maximum = New Decimal(New Integer() {165, 0, 0, 65536})
        Me.c_d0.Minimum = New Decimal(New Integer() {50, 0, 0, 65536})
        Me.c_d0.Name = "c_d0"
        Me.c_d0.Size = New System.Drawing.Size(63, 20)
        Me.c_d0.TabIndex = 22
        Me.c_d0.Value = New Decimal(New Integer() {165, 0, 0, 65536})
        '
        'c_i0
        '
        Me.c_i0.Location = New System.Drawing.Point(234, 40)
        Me.c_i0.Maximum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.c_i0.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.c_i0.Name = "c_i0"
        Me.c_i0.Size = New System.Drawing.Size(63, 20)
        Me.c_i0.TabIndex = 21
        Me.c_i0.Value = New Decimal(New Integer() {800, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 95)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Massima altezza in cm di un'immagine"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 69)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(196, 13)
        Me.Label2.TabIndex = 19
        Me.Label2.Text = "Massima larghezza in cm di un'immagine"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(211, 13)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Massima dimensione in pixel di un'immagine"
        '
        'c_bt_canc
        '
        Me.c_bt_canc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_canc.Image = CType(resources.GetObject("c_bt_canc.Image"), System.Drawing.Image)
        Me.c_bt_canc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_canc.Location = New System.Drawing.Point(241, 366)
        Me.c_bt_canc.Name = "c_bt_canc"
        Me.c_bt_canc.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_canc.TabIndex = 12
        Me.c_bt_canc.Text = "    Annulla"
        Me.c_bt_canc.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(160, 366)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 11
        Me.c_bt_ok.Text = "OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.c_s1)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.c_i2)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 197)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(303, 77)
        Me.GroupBox2.TabIndex = 13
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Paragrafi di Testo"
        '
        'c_s1
        '
        Me.c_s1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.c_s1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.c_s1.FormattingEnabled = True
        Me.c_s1.Location = New System.Drawing.Point(95, 46)
        Me.c_s1.Name = "c_s1"
        Me.c_s1.Size = New System.Drawing.Size(202, 21)
        Me.c_s1.TabIndex = 31
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(73, 13)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "Tipo carattere"
        '
        'c_i2
        '
        Me.c_i2.Location = New System.Drawing.Point(234, 18)
        Me.c_i2.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.c_i2.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.c_i2.Name = "c_i2"
        Me.c_i2.Size = New System.Drawing.Size(63, 20)
        Me.c_i2.TabIndex = 29
        Me.c_i2.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(137, 13)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Altezza carattere per il testo"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.c_s2)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.c_i3)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 280)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(303, 76)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Tabelle"
        '
        'c_s2
        '
        Me.c_s2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.c_s2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.c_s2.FormattingEnabled = True
        Me.c_s2.Location = New System.Drawing.Point(95, 46)
        Me.c_s2.Name = "c_s2"
        Me.c_s2.Size = New System.Drawing.Size(202, 21)
        Me.c_s2.TabIndex = 35
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 49)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 13)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Tipo carattere"
        '
        'c_i3
        '
        Me.c_i3.Location = New System.Drawing.Point(234, 18)
        Me.c_i3.Maximum = New Decimal(New Integer() {24, 0, 0, 0})
        Me.c_i3.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.c_i3.Name = "c_i3"
        Me.c_i3.Size = New System.Drawing.Size(63, 20)
        Me.c_i3.TabIndex = 33
        Me.c_i3.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 20)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(149, 13)
        Me.Label9.TabIndex = 32
        Me.Label9.Text = "Altezza carattere per le tabelle"
        '
        'c_bt_re
        '
        Me.c_bt_re.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_re.Image = CType(resources.GetObject("c_bt_re.Image"), System.Drawing.Image)
        Me.c_bt_re.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_re.Location = New System.Drawing.Point(64, 366)
        Me.c_bt_re.Name = "c_bt_re"
        Me.c_bt_re.Size = New System.Drawing.Size(90, 23)
        Me.c_bt_re.TabIndex = 19
        Me.c_bt_re.Text = "    Reimposta"
        Me.c_bt_re.UseVisualStyleBackColor = True
        '
        'c_b0
        '
        Me.c_b0.AutoSize = True
        Me.c_b0.Location = New System.Drawing.Point(9, 23)
        Me.c_b0.Name = "c_b0"
        Me.c_b0.Size = New System.Drawing.Size(163, 17)
        Me.c_b0.TabIndex = 28
        Me.c_b0.Text = "Inserisci immagini in relazione"
        Me.c_b0.UseVisualStyleBackColor = True
        '
        'DlgOpzioniRelazione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(328, 401)
        Me.Controls.Add(Me.c_bt_re)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.c_bt_canc)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgOpzioniRelazione"
        Me.ShowInTaskbar = False
        Me.Text = "Opzioni Relazione"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.c_i1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_d1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_d0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_i0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.c_i2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.c_i3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_d1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_d0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_i0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_bt_canc As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_s0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_i1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents c_s1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_i2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents c_s2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_i3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents c_bt_re As System.Windows.Forms.Button
    Friend WithEvents c_b0 As System.Windows.Forms.CheckBox
End Class
