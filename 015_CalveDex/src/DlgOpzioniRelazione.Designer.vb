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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgOpzioniRelazione))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.c_s0 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_d1 = New System.Windows.Forms.NumericUpDown()
        Me.c_d0 = New System.Windows.Forms.NumericUpDown()
        Me.c_i3 = New System.Windows.Forms.NumericUpDown()
        Me.c_i2 = New System.Windows.Forms.NumericUpDown()
        Me.c_i1 = New System.Windows.Forms.NumericUpDown()
        Me.c_i4 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.c_b4 = New System.Windows.Forms.CheckBox()
        Me.c_b3 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.c_b15 = New System.Windows.Forms.CheckBox()
        Me.c_b7 = New System.Windows.Forms.CheckBox()
        Me.c_b6 = New System.Windows.Forms.CheckBox()
        Me.c_b5 = New System.Windows.Forms.CheckBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.c_b8 = New System.Windows.Forms.CheckBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.c_b10 = New System.Windows.Forms.CheckBox()
        Me.c_b9 = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.c_b12 = New System.Windows.Forms.CheckBox()
        Me.c_b11 = New System.Windows.Forms.CheckBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.c_b13 = New System.Windows.Forms.CheckBox()
        Me.c_b0 = New System.Windows.Forms.CheckBox()
        Me.c_b2 = New System.Windows.Forms.CheckBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.c_b14 = New System.Windows.Forms.CheckBox()
        Me.c_b1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.c_i0_0_reset = New System.Windows.Forms.Button()
        Me.c_i0_2_copia = New System.Windows.Forms.Button()
        Me.c_i0_1_copia = New System.Windows.Forms.Button()
        Me.c_i0_2 = New System.Windows.Forms.RadioButton()
        Me.c_i0_1 = New System.Windows.Forms.RadioButton()
        Me.c_i0_0 = New System.Windows.Forms.RadioButton()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_bt_canc = New System.Windows.Forms.Button()
        Me.c_b16 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.c_d1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_d0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_i3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_i2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_i1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_i4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.c_s0)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.c_d1)
        Me.GroupBox1.Controls.Add(Me.c_d0)
        Me.GroupBox1.Controls.Add(Me.c_i3)
        Me.GroupBox1.Controls.Add(Me.c_i2)
        Me.GroupBox1.Controls.Add(Me.c_i1)
        Me.GroupBox1.Controls.Add(Me.c_i4)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 67)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(303, 209)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Generale"
        '
        'c_s0
        '
        Me.c_s0.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.c_s0.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.c_s0.FormattingEnabled = True
        Me.c_s0.Location = New System.Drawing.Point(95, 178)
        Me.c_s0.Name = "c_s0"
        Me.c_s0.Size = New System.Drawing.Size(202, 21)
        Me.c_s0.TabIndex = 19
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 181)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Tipo carattere"
        '
        'c_d1
        '
        Me.c_d1.DecimalPlaces = 1
        Me.c_d1.Location = New System.Drawing.Point(234, 71)
        Me.c_d1.Maximum = New Decimal(New Integer() {240, 0, 0, 65536})
        Me.c_d1.Minimum = New Decimal(New Integer() {50, 0, 0, 65536})
        Me.c_d1.Name = "c_d1"
        Me.c_d1.Size = New System.Drawing.Size(63, 20)
        Me.c_d1.TabIndex = 17
        Me.c_d1.Value = New Decimal(New Integer() {100, 0, 0, 65536})
        '
        'c_d0
        '
        Me.c_d0.DecimalPlaces = 1
        Me.c_d0.Location = New System.Drawing.Point(234, 45)
        Me.c_d0.Maximum = New Decimal(New Integer() {165, 0, 0, 65536})
        Me.c_d0.Minimum = New Decimal(New Integer() {50, 0, 0, 65536})
        Me.c_d0.Name = "c_d0"
        Me.c_d0.Size = New System.Drawing.Size(63, 20)
        Me.c_d0.TabIndex = 16
        Me.c_d0.Value = New Decimal(New Integer() {165, 0, 0, 65536})
        '
        'c_i3
        '
        Me.c_i3.Location = New System.Drawing.Point(234, 150)
        Me.c_i3.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.c_i3.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.c_i3.Name = "c_i3"
        Me.c_i3.Size = New System.Drawing.Size(63, 20)
        Me.c_i3.TabIndex = 15
        Me.c_i3.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'c_i2
        '
        Me.c_i2.Location = New System.Drawing.Point(234, 124)
        Me.c_i2.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.c_i2.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.c_i2.Name = "c_i2"
        Me.c_i2.Size = New System.Drawing.Size(63, 20)
        Me.c_i2.TabIndex = 14
        Me.c_i2.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'c_i1
        '
        Me.c_i1.Location = New System.Drawing.Point(234, 98)
        Me.c_i1.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.c_i1.Minimum = New Decimal(New Integer() {4, 0, 0, 0})
        Me.c_i1.Name = "c_i1"
        Me.c_i1.Size = New System.Drawing.Size(63, 20)
        Me.c_i1.TabIndex = 13
        Me.c_i1.Value = New Decimal(New Integer() {12, 0, 0, 0})
        '
        'c_i4
        '
        Me.c_i4.Location = New System.Drawing.Point(234, 19)
        Me.c_i4.Maximum = New Decimal(New Integer() {1600, 0, 0, 0})
        Me.c_i4.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.c_i4.Name = "c_i4"
        Me.c_i4.Size = New System.Drawing.Size(63, 20)
        Me.c_i4.TabIndex = 12
        Me.c_i4.Value = New Decimal(New Integer() {800, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 152)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(165, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Altezza carattere per le didascalie"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 126)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(201, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Altezza carattere per le tabelle numeriche"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(153, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Altezza carattere per i paragrafi"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(184, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Massima altezza in cm di un'immagine"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(196, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Massima larghezza in cm di un'immagine"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(211, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Massima dimensione in pixel di un'immagine"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.c_b4)
        Me.GroupBox2.Controls.Add(Me.c_b3)
        Me.GroupBox2.Location = New System.Drawing.Point(321, 67)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(303, 65)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Normativa"
        '
        'c_b4
        '
        Me.c_b4.AutoSize = True
        Me.c_b4.Location = New System.Drawing.Point(8, 42)
        Me.c_b4.Name = "c_b4"
        Me.c_b4.Size = New System.Drawing.Size(146, 17)
        Me.c_b4.TabIndex = 1
        Me.c_b4.Text = "Inserisci i dati sui materiali e perdite"
        Me.c_b4.UseVisualStyleBackColor = True
        '
        'c_b3
        '
        Me.c_b3.AutoSize = True
        Me.c_b3.Location = New System.Drawing.Point(8, 19)
        Me.c_b3.Name = "c_b3"
        Me.c_b3.Size = New System.Drawing.Size(268, 17)
        Me.c_b3.TabIndex = 0
        Me.c_b3.Text = "Inserisci elenco dettagliato delle normative utilizzate"
        Me.c_b3.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.c_b15)
        Me.GroupBox3.Controls.Add(Me.c_b7)
        Me.GroupBox3.Controls.Add(Me.c_b6)
        Me.GroupBox3.Controls.Add(Me.c_b5)
        Me.GroupBox3.Location = New System.Drawing.Point(321, 138)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(303, 120)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Sezioni"
        '
        'c_b15
        '
        Me.c_b15.AutoSize = True
        Me.c_b15.Location = New System.Drawing.Point(8, 88)
        Me.c_b15.Name = "c_b15"
        Me.c_b15.Size = New System.Drawing.Size(242, 17)
        Me.c_b15.TabIndex = 3
        Me.c_b15.Text = "Inserisci la tabella con le coordinate dei vertici"
        Me.c_b15.UseVisualStyleBackColor = True
        '
        'c_b7
        '
        Me.c_b7.AutoSize = True
        Me.c_b7.Location = New System.Drawing.Point(8, 65)
        Me.c_b7.Name = "c_b7"
        Me.c_b7.Size = New System.Drawing.Size(253, 17)
        Me.c_b7.TabIndex = 2
        Me.c_b7.Text = "Inserisci i dati geometrici delle sezioni nei disegni"
        Me.c_b7.UseVisualStyleBackColor = True
        '
        'c_b6
        '
        Me.c_b6.AutoSize = True
        Me.c_b6.Location = New System.Drawing.Point(8, 42)
        Me.c_b6.Name = "c_b6"
        Me.c_b6.Size = New System.Drawing.Size(218, 17)
        Me.c_b6.TabIndex = 1
        Me.c_b6.Text = "Inserisci le quote delle sezioni nei disegni"
        Me.c_b6.UseVisualStyleBackColor = True
        '
        'c_b5
        '
        Me.c_b5.AutoSize = True
        Me.c_b5.Location = New System.Drawing.Point(8, 19)
        Me.c_b5.Name = "c_b5"
        Me.c_b5.Size = New System.Drawing.Size(171, 17)
        Me.c_b5.TabIndex = 0
        Me.c_b5.Text = "Inserisci il disegno delle sezioni"
        Me.c_b5.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.c_b8)
        Me.GroupBox4.Location = New System.Drawing.Point(321, 262)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(303, 44)
        Me.GroupBox4.TabIndex = 3
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Conci"
        '
        'c_b8
        '
        Me.c_b8.AutoSize = True
        Me.c_b8.Location = New System.Drawing.Point(9, 19)
        Me.c_b8.Name = "c_b8"
        Me.c_b8.Size = New System.Drawing.Size(163, 17)
        Me.c_b8.TabIndex = 0
        Me.c_b8.Text = "Inserisci il disegno della trave"
        Me.c_b8.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.c_b10)
        Me.GroupBox5.Controls.Add(Me.c_b9)
        Me.GroupBox5.Location = New System.Drawing.Point(321, 375)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(303, 75)
        Me.GroupBox5.TabIndex = 4
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Cavi"
        '
        'c_b10
        '
        Me.c_b10.AutoSize = True
        Me.c_b10.Location = New System.Drawing.Point(9, 37)
        Me.c_b10.Name = "c_b10"
        Me.c_b10.Size = New System.Drawing.Size(163, 17)
        Me.c_b10.TabIndex = 1
        Me.c_b10.Text = "Inserisci il disegno della trave"
        Me.c_b10.UseVisualStyleBackColor = True
        '
        'c_b9
        '
        Me.c_b9.AutoSize = True
        Me.c_b9.Location = New System.Drawing.Point(9, 19)
        Me.c_b9.Name = "c_b9"
        Me.c_b9.Size = New System.Drawing.Size(221, 17)
        Me.c_b9.TabIndex = 0
        Me.c_b9.Text = "Inserisci il disegno della sezione di testata"
        Me.c_b9.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.c_b12)
        Me.GroupBox6.Controls.Add(Me.c_b11)
        Me.GroupBox6.Location = New System.Drawing.Point(321, 314)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(303, 61)
        Me.GroupBox6.TabIndex = 5
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Ferri e Staffe"
        '
        'c_b12
        '
        Me.c_b12.AutoSize = True
        Me.c_b12.Location = New System.Drawing.Point(8, 42)
        Me.c_b12.Name = "c_b12"
        Me.c_b12.Size = New System.Drawing.Size(249, 17)
        Me.c_b12.TabIndex = 1
        Me.c_b12.Text = "Inserisci il disegno della trave con i campi staffe"
        Me.c_b12.UseVisualStyleBackColor = True
        '
        'c_b11
        '
        Me.c_b11.AutoSize = True
        Me.c_b11.Location = New System.Drawing.Point(8, 19)
        Me.c_b11.Name = "c_b11"
        Me.c_b11.Size = New System.Drawing.Size(209, 17)
        Me.c_b11.TabIndex = 0
        Me.c_b11.Text = "Inserisci il disegno della trave con i ferri"
        Me.c_b11.UseVisualStyleBackColor = True
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.c_b13)
        Me.GroupBox7.Controls.Add(Me.c_b0)
        Me.GroupBox7.Controls.Add(Me.c_b2)
        Me.GroupBox7.Location = New System.Drawing.Point(12, 282)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(303, 92)
        Me.GroupBox7.TabIndex = 6
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Casi di carico"
        '
        'c_b13
        '
        Me.c_b13.AutoSize = True
        Me.c_b13.Location = New System.Drawing.Point(8, 65)
        Me.c_b13.Name = "c_b13"
        Me.c_b13.Size = New System.Drawing.Size(137, 17)
        Me.c_b13.TabIndex = 2
        Me.c_b13.Text = "Suddividi i casi per step"
        Me.c_b13.UseVisualStyleBackColor = True
        '
        'c_b0
        '
        Me.c_b0.AutoSize = True
        Me.c_b0.Location = New System.Drawing.Point(8, 42)
        Me.c_b0.Name = "c_b0"
        Me.c_b0.Size = New System.Drawing.Size(196, 17)
        Me.c_b0.TabIndex = 1
        Me.c_b0.Text = "Inserisci i diagrammi di sollecitazione"
        Me.c_b0.UseVisualStyleBackColor = True
        '
        'c_b2
        '
        Me.c_b2.AutoSize = True
        Me.c_b2.Location = New System.Drawing.Point(8, 19)
        Me.c_b2.Name = "c_b2"
        Me.c_b2.Size = New System.Drawing.Size(252, 17)
        Me.c_b2.TabIndex = 0
        Me.c_b2.Text = "Inserisci la rappresentazione dei carichi applicati"
        Me.c_b2.UseVisualStyleBackColor = True
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.c_b16)
        Me.GroupBox8.Controls.Add(Me.c_b14)
        Me.GroupBox8.Controls.Add(Me.c_b1)
        Me.GroupBox8.Location = New System.Drawing.Point(12, 375)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(303, 76)
        Me.GroupBox8.TabIndex = 7
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Verifiche"
        '
        'c_b14
        '
        Me.c_b14.AutoSize = True
        Me.c_b14.Location = New System.Drawing.Point(7, 52)
        Me.c_b14.Name = "c_b14"
        Me.c_b14.Size = New System.Drawing.Size(248, 17)
        Me.c_b14.TabIndex = 1
        Me.c_b14.Text = "Inserisci i diagrammi di sollecitazione/resistenza"
        Me.c_b14.UseVisualStyleBackColor = True
        '
        'c_b1
        '
        Me.c_b1.AutoSize = True
        Me.c_b1.Location = New System.Drawing.Point(7, 34)
        Me.c_b1.Name = "c_b1"
        Me.c_b1.Size = New System.Drawing.Size(222, 17)
        Me.c_b1.TabIndex = 0
        Me.c_b1.Text = "Inserisci la verifica per tutte le progressive"
        Me.c_b1.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.c_i0_0_reset)
        Me.GroupBox9.Controls.Add(Me.c_i0_2_copia)
        Me.GroupBox9.Controls.Add(Me.c_i0_1_copia)
        Me.GroupBox9.Controls.Add(Me.c_i0_2)
        Me.GroupBox9.Controls.Add(Me.c_i0_1)
        Me.GroupBox9.Controls.Add(Me.c_i0_0)
        Me.GroupBox9.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(612, 49)
        Me.GroupBox9.TabIndex = 8
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Scelta del tipo di relazione"
        '
        'c_i0_0_reset
        '
        Me.c_i0_0_reset.Image = CType(resources.GetObject("c_i0_0_reset.Image"), System.Drawing.Image)
        Me.c_i0_0_reset.Location = New System.Drawing.Point(6, 16)
        Me.c_i0_0_reset.Name = "c_i0_0_reset"
        Me.c_i0_0_reset.Size = New System.Drawing.Size(23, 23)
        Me.c_i0_0_reset.TabIndex = 5
        Me.c_tip.SetToolTip(Me.c_i0_0_reset, "Carica le impostazioni predefinite per la relazione Personalizzata")
        Me.c_i0_0_reset.UseVisualStyleBackColor = True
        '
        'c_i0_2_copia
        '
        Me.c_i0_2_copia.Image = CType(resources.GetObject("c_i0_2_copia.Image"), System.Drawing.Image)
        Me.c_i0_2_copia.Location = New System.Drawing.Point(460, 16)
        Me.c_i0_2_copia.Name = "c_i0_2_copia"
        Me.c_i0_2_copia.Size = New System.Drawing.Size(23, 23)
        Me.c_i0_2_copia.TabIndex = 4
        Me.c_tip.SetToolTip(Me.c_i0_2_copia, "Copia le impostazioni predefinite per la relazione Ridotta nella relazione Person" & _
        "alizzata")
        Me.c_i0_2_copia.UseVisualStyleBackColor = True
        '
        'c_i0_1_copia
        '
        Me.c_i0_1_copia.Image = CType(resources.GetObject("c_i0_1_copia.Image"), System.Drawing.Image)
        Me.c_i0_1_copia.Location = New System.Drawing.Point(226, 16)
        Me.c_i0_1_copia.Name = "c_i0_1_copia"
        Me.c_i0_1_copia.Size = New System.Drawing.Size(23, 23)
        Me.c_i0_1_copia.TabIndex = 3
        Me.c_tip.SetToolTip(Me.c_i0_1_copia, "Copia le impostazioni predefinite per la relazione Estesa nella relazione Personal" & _
        "izzata")
        Me.c_i0_1_copia.UseVisualStyleBackColor = True
        '
        'c_i0_2
        '
        Me.c_i0_2.AutoSize = True
        Me.c_i0_2.Location = New System.Drawing.Point(489, 19)
        Me.c_i0_2.Name = "c_i0_2"
        Me.c_i0_2.Size = New System.Drawing.Size(117, 17)
        Me.c_i0_2.TabIndex = 2
        Me.c_i0_2.Text = "Ridotta (predefinita)"
        Me.c_i0_2.UseVisualStyleBackColor = True
        '
        'c_i0_1
        '
        Me.c_i0_1.AutoSize = True
        Me.c_i0_1.Location = New System.Drawing.Point(255, 19)
        Me.c_i0_1.Name = "c_i0_1"
        Me.c_i0_1.Size = New System.Drawing.Size(115, 17)
        Me.c_i0_1.TabIndex = 1
        Me.c_i0_1.Text = "Estesa (predefinita)"
        Me.c_i0_1.UseVisualStyleBackColor = True
        '
        'c_i0_0
        '
        Me.c_i0_0.AutoSize = True
        Me.c_i0_0.Checked = True
        Me.c_i0_0.Location = New System.Drawing.Point(35, 19)
        Me.c_i0_0.Name = "c_i0_0"
        Me.c_i0_0.Size = New System.Drawing.Size(93, 17)
        Me.c_i0_0.TabIndex = 0
        Me.c_i0_0.TabStop = True
        Me.c_i0_0.Text = "Personalizzata"
        Me.c_i0_0.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(468, 456)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 9
        Me.c_bt_ok.Text = "OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_bt_canc
        '
        Me.c_bt_canc.Image = CType(resources.GetObject("c_bt_canc.Image"), System.Drawing.Image)
        Me.c_bt_canc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_canc.Location = New System.Drawing.Point(549, 456)
        Me.c_bt_canc.Name = "c_bt_canc"
        Me.c_bt_canc.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_canc.TabIndex = 10
        Me.c_bt_canc.Text = "    Annulla"
        Me.c_bt_canc.UseVisualStyleBackColor = True
        '
        'c_b16
        '
        Me.c_b16.AutoSize = True
        Me.c_b16.Location = New System.Drawing.Point(7, 16)
        Me.c_b16.Name = "c_b16"
        Me.c_b16.Size = New System.Drawing.Size(258, 17)
        Me.c_b16.TabIndex = 2
        Me.c_b16.Text = "Tabella perdite dettagliata per tutte le progressive"
        Me.c_b16.UseVisualStyleBackColor = True
        '
        'DlgOpzioniRelazione
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(638, 487)
        Me.Controls.Add(Me.c_bt_canc)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox7)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgOpzioniRelazione"
        Me.ShowInTaskbar = False
        Me.Text = "Opzioni Relazione"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.c_d1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_d0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_i3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_i2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_i1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_i4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents c_b4 As System.Windows.Forms.CheckBox
    Friend WithEvents c_b3 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents c_b15 As System.Windows.Forms.CheckBox
    Friend WithEvents c_b7 As System.Windows.Forms.CheckBox
    Friend WithEvents c_b6 As System.Windows.Forms.CheckBox
    Friend WithEvents c_b5 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents c_b8 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents c_b10 As System.Windows.Forms.CheckBox
    Friend WithEvents c_b9 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents c_b12 As System.Windows.Forms.CheckBox
    Friend WithEvents c_b11 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents c_b13 As System.Windows.Forms.CheckBox
    Friend WithEvents c_b0 As System.Windows.Forms.CheckBox
    Friend WithEvents c_b2 As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents c_b14 As System.Windows.Forms.CheckBox
    Friend WithEvents c_b1 As System.Windows.Forms.CheckBox
    Friend WithEvents c_i3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_i2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_i1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_i4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_d1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_d0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents c_i0_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_i0_2 As System.Windows.Forms.RadioButton
    Friend WithEvents c_i0_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_i0_2_copia As System.Windows.Forms.Button
    Friend WithEvents c_i0_1_copia As System.Windows.Forms.Button
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_i0_0_reset As System.Windows.Forms.Button
    Friend WithEvents c_bt_canc As System.Windows.Forms.Button
    Friend WithEvents c_s0 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_b16 As System.Windows.Forms.CheckBox
End Class
