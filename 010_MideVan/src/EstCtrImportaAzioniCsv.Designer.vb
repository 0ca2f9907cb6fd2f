<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstCtrImportaAzioniCsv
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form 
    'Non modificarla in nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstCtrImportaAzioniCsv))
        Me.c_spl1 = New System.Windows.Forms.SplitContainer()
        Me.c_flp2 = New System.Windows.Forms.FlowLayoutPanel()
        Me.c_gp_iele = New System.Windows.Forms.GroupBox()
        Me.c_ncol_iele = New System.Windows.Forms.NumericUpDown()
        Me.c_rb_iele_1 = New System.Windows.Forms.RadioButton()
        Me.c_rb_iele_0 = New System.Windows.Forms.RadioButton()
        Me.c_gp_icas = New System.Windows.Forms.GroupBox()
        Me.c_ncol_icas = New System.Windows.Forms.NumericUpDown()
        Me.c_rb_icas_1 = New System.Windows.Forms.RadioButton()
        Me.c_rb_icas_0 = New System.Windows.Forms.RadioButton()
        Me.c_gp_nz = New System.Windows.Forms.GroupBox()
        Me.c_ncol_nz = New System.Windows.Forms.NumericUpDown()
        Me.c_rb_nz_1 = New System.Windows.Forms.RadioButton()
        Me.c_rb_nz_0 = New System.Windows.Forms.RadioButton()
        Me.c_gp_tx = New System.Windows.Forms.GroupBox()
        Me.c_ncol_tx = New System.Windows.Forms.NumericUpDown()
        Me.c_rb_tx_1 = New System.Windows.Forms.RadioButton()
        Me.c_rb_tx_0 = New System.Windows.Forms.RadioButton()
        Me.c_gp_ty = New System.Windows.Forms.GroupBox()
        Me.c_ncol_ty = New System.Windows.Forms.NumericUpDown()
        Me.c_rb_ty_1 = New System.Windows.Forms.RadioButton()
        Me.c_rb_ty_0 = New System.Windows.Forms.RadioButton()
        Me.c_gp_mx = New System.Windows.Forms.GroupBox()
        Me.c_ncol_mx = New System.Windows.Forms.NumericUpDown()
        Me.c_rb_mx_1 = New System.Windows.Forms.RadioButton()
        Me.c_rb_mx_0 = New System.Windows.Forms.RadioButton()
        Me.c_gp_my = New System.Windows.Forms.GroupBox()
        Me.c_ncol_my = New System.Windows.Forms.NumericUpDown()
        Me.c_rb_my_1 = New System.Windows.Forms.RadioButton()
        Me.c_rb_my_0 = New System.Windows.Forms.RadioButton()
        Me.c_gp_mz = New System.Windows.Forms.GroupBox()
        Me.c_ncol_mz = New System.Windows.Forms.NumericUpDown()
        Me.c_rb_mz_1 = New System.Windows.Forms.RadioButton()
        Me.c_rb_mz_0 = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.c_cb_ummom = New System.Windows.Forms.ComboBox()
        Me.c_cb_umfor = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_txt_opzsep = New System.Windows.Forms.TextBox()
        Me.c_cb_opzran = New System.Windows.Forms.CheckBox()
        Me.c_gp_rig = New System.Windows.Forms.GroupBox()
        Me.c_nrig_ini = New System.Windows.Forms.NumericUpDown()
        Me.c_cb_rigfin = New System.Windows.Forms.CheckBox()
        Me.c_cb_rigini = New System.Windows.Forms.CheckBox()
        Me.c_nrig_fin = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.c_txt_fcasesc = New System.Windows.Forms.TextBox()
        Me.c_cb_fcasesc = New System.Windows.Forms.CheckBox()
        Me.c_txt_fcasinc = New System.Windows.Forms.TextBox()
        Me.c_cb_fcasinc = New System.Windows.Forms.CheckBox()
        Me.c_val = New MideVan.CtrGriStringhe()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.c_ele = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_flp1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.c_nf = New System.Windows.Forms.TextBox()
        Me.c_bt_apri = New System.Windows.Forms.Button()
        Me.c_bt_leggi = New System.Windows.Forms.Button()
        Me.c_ofd = New System.Windows.Forms.OpenFileDialog()
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl1.Panel1.SuspendLayout()
        Me.c_spl1.Panel2.SuspendLayout()
        Me.c_spl1.SuspendLayout()
        Me.c_flp2.SuspendLayout()
        Me.c_gp_iele.SuspendLayout()
        CType(Me.c_ncol_iele, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_gp_icas.SuspendLayout()
        CType(Me.c_ncol_icas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_gp_nz.SuspendLayout()
        CType(Me.c_ncol_nz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_gp_tx.SuspendLayout()
        CType(Me.c_ncol_tx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_gp_ty.SuspendLayout()
        CType(Me.c_ncol_ty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_gp_mx.SuspendLayout()
        CType(Me.c_ncol_mx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_gp_my.SuspendLayout()
        CType(Me.c_ncol_my, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_gp_mz.SuspendLayout()
        CType(Me.c_ncol_mz, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.c_gp_rig.SuspendLayout()
        CType(Me.c_nrig_ini, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_nrig_fin, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.c_flp1.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_spl1
        '
        Me.c_spl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_spl1.Location = New System.Drawing.Point(0, 29)
        Me.c_spl1.Name = "c_spl1"
        Me.c_spl1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'c_spl1.Panel1
        '
        Me.c_spl1.Panel1.Controls.Add(Me.c_flp2)
        '
        'c_spl1.Panel2
        '
        Me.c_spl1.Panel2.Controls.Add(Me.c_val)
        Me.c_spl1.Panel2.Controls.Add(Me.Panel1)
        Me.c_spl1.Size = New System.Drawing.Size(746, 461)
        Me.c_spl1.SplitterDistance = 301
        Me.c_spl1.TabIndex = 0
        '
        'c_flp2
        '
        Me.c_flp2.AutoScroll = True
        Me.c_flp2.Controls.Add(Me.c_gp_iele)
        Me.c_flp2.Controls.Add(Me.c_gp_icas)
        Me.c_flp2.Controls.Add(Me.c_gp_nz)
        Me.c_flp2.Controls.Add(Me.c_gp_tx)
        Me.c_flp2.Controls.Add(Me.c_gp_ty)
        Me.c_flp2.Controls.Add(Me.c_gp_mx)
        Me.c_flp2.Controls.Add(Me.c_gp_my)
        Me.c_flp2.Controls.Add(Me.c_gp_mz)
        Me.c_flp2.Controls.Add(Me.GroupBox2)
        Me.c_flp2.Controls.Add(Me.GroupBox1)
        Me.c_flp2.Controls.Add(Me.c_gp_rig)
        Me.c_flp2.Controls.Add(Me.GroupBox3)
        Me.c_flp2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_flp2.Location = New System.Drawing.Point(0, 0)
        Me.c_flp2.Name = "c_flp2"
        Me.c_flp2.Size = New System.Drawing.Size(746, 301)
        Me.c_flp2.TabIndex = 0
        '
        'c_gp_iele
        '
        Me.c_gp_iele.Controls.Add(Me.c_ncol_iele)
        Me.c_gp_iele.Controls.Add(Me.c_rb_iele_1)
        Me.c_gp_iele.Controls.Add(Me.c_rb_iele_0)
        Me.c_gp_iele.Location = New System.Drawing.Point(3, 3)
        Me.c_gp_iele.Name = "c_gp_iele"
        Me.c_gp_iele.Size = New System.Drawing.Size(236, 68)
        Me.c_gp_iele.TabIndex = 0
        Me.c_gp_iele.TabStop = False
        Me.c_gp_iele.Text = "Nome elemento strutturale"
        '
        'c_ncol_iele
        '
        Me.c_ncol_iele.Location = New System.Drawing.Point(173, 42)
        Me.c_ncol_iele.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_ncol_iele.Name = "c_ncol_iele"
        Me.c_ncol_iele.Size = New System.Drawing.Size(57, 20)
        Me.c_ncol_iele.TabIndex = 2
        Me.c_ncol_iele.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'c_rb_iele_1
        '
        Me.c_rb_iele_1.AutoSize = True
        Me.c_rb_iele_1.Location = New System.Drawing.Point(6, 42)
        Me.c_rb_iele_1.Name = "c_rb_iele_1"
        Me.c_rb_iele_1.Size = New System.Drawing.Size(161, 17)
        Me.c_rb_iele_1.TabIndex = 1
        Me.c_rb_iele_1.TabStop = True
        Me.c_rb_iele_1.Text = "Importa da colonna di indice:"
        Me.c_rb_iele_1.UseVisualStyleBackColor = True
        '
        'c_rb_iele_0
        '
        Me.c_rb_iele_0.AutoSize = True
        Me.c_rb_iele_0.Location = New System.Drawing.Point(6, 19)
        Me.c_rb_iele_0.Name = "c_rb_iele_0"
        Me.c_rb_iele_0.Size = New System.Drawing.Size(89, 17)
        Me.c_rb_iele_0.TabIndex = 0
        Me.c_rb_iele_0.TabStop = True
        Me.c_rb_iele_0.Text = "Non presente"
        Me.c_rb_iele_0.UseVisualStyleBackColor = True
        '
        'c_gp_icas
        '
        Me.c_gp_icas.Controls.Add(Me.c_ncol_icas)
        Me.c_gp_icas.Controls.Add(Me.c_rb_icas_1)
        Me.c_gp_icas.Controls.Add(Me.c_rb_icas_0)
        Me.c_gp_icas.Location = New System.Drawing.Point(245, 3)
        Me.c_gp_icas.Name = "c_gp_icas"
        Me.c_gp_icas.Size = New System.Drawing.Size(236, 68)
        Me.c_gp_icas.TabIndex = 1
        Me.c_gp_icas.TabStop = False
        Me.c_gp_icas.Text = "Nome Combinazione delle azioni"
        '
        'c_ncol_icas
        '
        Me.c_ncol_icas.Location = New System.Drawing.Point(173, 42)
        Me.c_ncol_icas.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_ncol_icas.Name = "c_ncol_icas"
        Me.c_ncol_icas.Size = New System.Drawing.Size(57, 20)
        Me.c_ncol_icas.TabIndex = 2
        Me.c_ncol_icas.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'c_rb_icas_1
        '
        Me.c_rb_icas_1.AutoSize = True
        Me.c_rb_icas_1.Location = New System.Drawing.Point(6, 42)
        Me.c_rb_icas_1.Name = "c_rb_icas_1"
        Me.c_rb_icas_1.Size = New System.Drawing.Size(161, 17)
        Me.c_rb_icas_1.TabIndex = 1
        Me.c_rb_icas_1.TabStop = True
        Me.c_rb_icas_1.Text = "Importa da colonna di indice:"
        Me.c_rb_icas_1.UseVisualStyleBackColor = True
        '
        'c_rb_icas_0
        '
        Me.c_rb_icas_0.AutoSize = True
        Me.c_rb_icas_0.Location = New System.Drawing.Point(6, 19)
        Me.c_rb_icas_0.Name = "c_rb_icas_0"
        Me.c_rb_icas_0.Size = New System.Drawing.Size(89, 17)
        Me.c_rb_icas_0.TabIndex = 0
        Me.c_rb_icas_0.TabStop = True
        Me.c_rb_icas_0.Text = "Non presente"
        Me.c_rb_icas_0.UseVisualStyleBackColor = True
        '
        'c_gp_nz
        '
        Me.c_gp_nz.Controls.Add(Me.c_ncol_nz)
        Me.c_gp_nz.Controls.Add(Me.c_rb_nz_1)
        Me.c_gp_nz.Controls.Add(Me.c_rb_nz_0)
        Me.c_gp_nz.Location = New System.Drawing.Point(487, 3)
        Me.c_gp_nz.Name = "c_gp_nz"
        Me.c_gp_nz.Size = New System.Drawing.Size(236, 68)
        Me.c_gp_nz.TabIndex = 2
        Me.c_gp_nz.TabStop = False
        Me.c_gp_nz.Text = "Sollecitazione Nz (assiale)"
        '
        'c_ncol_nz
        '
        Me.c_ncol_nz.Location = New System.Drawing.Point(173, 42)
        Me.c_ncol_nz.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_ncol_nz.Name = "c_ncol_nz"
        Me.c_ncol_nz.Size = New System.Drawing.Size(57, 20)
        Me.c_ncol_nz.TabIndex = 2
        Me.c_ncol_nz.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'c_rb_nz_1
        '
        Me.c_rb_nz_1.AutoSize = True
        Me.c_rb_nz_1.Location = New System.Drawing.Point(6, 42)
        Me.c_rb_nz_1.Name = "c_rb_nz_1"
        Me.c_rb_nz_1.Size = New System.Drawing.Size(161, 17)
        Me.c_rb_nz_1.TabIndex = 1
        Me.c_rb_nz_1.TabStop = True
        Me.c_rb_nz_1.Text = "Importa da colonna di indice:"
        Me.c_rb_nz_1.UseVisualStyleBackColor = True
        '
        'c_rb_nz_0
        '
        Me.c_rb_nz_0.AutoSize = True
        Me.c_rb_nz_0.Location = New System.Drawing.Point(6, 19)
        Me.c_rb_nz_0.Name = "c_rb_nz_0"
        Me.c_rb_nz_0.Size = New System.Drawing.Size(89, 17)
        Me.c_rb_nz_0.TabIndex = 0
        Me.c_rb_nz_0.TabStop = True
        Me.c_rb_nz_0.Text = "Non presente"
        Me.c_rb_nz_0.UseVisualStyleBackColor = True
        '
        'c_gp_tx
        '
        Me.c_gp_tx.Controls.Add(Me.c_ncol_tx)
        Me.c_gp_tx.Controls.Add(Me.c_rb_tx_1)
        Me.c_gp_tx.Controls.Add(Me.c_rb_tx_0)
        Me.c_gp_tx.Location = New System.Drawing.Point(3, 77)
        Me.c_gp_tx.Name = "c_gp_tx"
        Me.c_gp_tx.Size = New System.Drawing.Size(236, 68)
        Me.c_gp_tx.TabIndex = 3
        Me.c_gp_tx.TabStop = False
        Me.c_gp_tx.Text = "Sollecitazione Tx (taglio)"
        '
        'c_ncol_tx
        '
        Me.c_ncol_tx.Location = New System.Drawing.Point(173, 42)
        Me.c_ncol_tx.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_ncol_tx.Name = "c_ncol_tx"
        Me.c_ncol_tx.Size = New System.Drawing.Size(57, 20)
        Me.c_ncol_tx.TabIndex = 2
        Me.c_ncol_tx.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'c_rb_tx_1
        '
        Me.c_rb_tx_1.AutoSize = True
        Me.c_rb_tx_1.Location = New System.Drawing.Point(6, 42)
        Me.c_rb_tx_1.Name = "c_rb_tx_1"
        Me.c_rb_tx_1.Size = New System.Drawing.Size(161, 17)
        Me.c_rb_tx_1.TabIndex = 1
        Me.c_rb_tx_1.TabStop = True
        Me.c_rb_tx_1.Text = "Importa da colonna di indice:"
        Me.c_rb_tx_1.UseVisualStyleBackColor = True
        '
        'c_rb_tx_0
        '
        Me.c_rb_tx_0.AutoSize = True
        Me.c_rb_tx_0.Location = New System.Drawing.Point(6, 19)
        Me.c_rb_tx_0.Name = "c_rb_tx_0"
        Me.c_rb_tx_0.Size = New System.Drawing.Size(89, 17)
        Me.c_rb_tx_0.TabIndex = 0
        Me.c_rb_tx_0.TabStop = True
        Me.c_rb_tx_0.Text = "Non presente"
        Me.c_rb_tx_0.UseVisualStyleBackColor = True
        '
        'c_gp_ty
        '
        Me.c_gp_ty.Controls.Add(Me.c_ncol_ty)
        Me.c_gp_ty.Controls.Add(Me.c_rb_ty_1)
        Me.c_gp_ty.Controls.Add(Me.c_rb_ty_0)
        Me.c_gp_ty.Location = New System.Drawing.Point(245, 77)
        Me.c_gp_ty.Name = "c_gp_ty"
        Me.c_gp_ty.Size = New System.Drawing.Size(236, 68)
        Me.c_gp_ty.TabIndex = 4
        Me.c_gp_ty.TabStop = False
        Me.c_gp_ty.Text = "Sollecitazione Ty (taglio)"
        '
        'c_ncol_ty
        '
        Me.c_ncol_ty.Location = New System.Drawing.Point(173, 42)
        Me.c_ncol_ty.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_ncol_ty.Name = "c_ncol_ty"
        Me.c_ncol_ty.Size = New System.Drawing.Size(57, 20)
        Me.c_ncol_ty.TabIndex = 2
        Me.c_ncol_ty.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'c_rb_ty_1
        '
        Me.c_rb_ty_1.AutoSize = True
        Me.c_rb_ty_1.Location = New System.Drawing.Point(6, 42)
        Me.c_rb_ty_1.Name = "c_rb_ty_1"
        Me.c_rb_ty_1.Size = New System.Drawing.Size(161, 17)
        Me.c_rb_ty_1.TabIndex = 1
        Me.c_rb_ty_1.TabStop = True
        Me.c_rb_ty_1.Text = "Importa da colonna di indice:"
        Me.c_rb_ty_1.UseVisualStyleBackColor = True
        '
        'c_rb_ty_0
        '
        Me.c_rb_ty_0.AutoSize = True
        Me.c_rb_ty_0.Location = New System.Drawing.Point(6, 19)
        Me.c_rb_ty_0.Name = "c_rb_ty_0"
        Me.c_rb_ty_0.Size = New System.Drawing.Size(89, 17)
        Me.c_rb_ty_0.TabIndex = 0
        Me.c_rb_ty_0.TabStop = True
        Me.c_rb_ty_0.Text = "Non presente"
        Me.c_rb_ty_0.UseVisualStyleBackColor = True
        '
        'c_gp_mx
        '
        Me.c_gp_mx.Controls.Add(Me.c_ncol_mx)
        Me.c_gp_mx.Controls.Add(Me.c_rb_mx_1)
        Me.c_gp_mx.Controls.Add(Me.c_rb_mx_0)
        Me.c_gp_mx.Location = New System.Drawing.Point(487, 77)
        Me.c_gp_mx.Name = "c_gp_mx"
        Me.c_gp_mx.Size = New System.Drawing.Size(236, 68)
        Me.c_gp_mx.TabIndex = 5
        Me.c_gp_mx.TabStop = False
        Me.c_gp_mx.Text = "Sollecitazione Mx (flessione)"
        '
        'c_ncol_mx
        '
        Me.c_ncol_mx.Location = New System.Drawing.Point(173, 42)
        Me.c_ncol_mx.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_ncol_mx.Name = "c_ncol_mx"
        Me.c_ncol_mx.Size = New System.Drawing.Size(57, 20)
        Me.c_ncol_mx.TabIndex = 2
        Me.c_ncol_mx.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'c_rb_mx_1
        '
        Me.c_rb_mx_1.AutoSize = True
        Me.c_rb_mx_1.Location = New System.Drawing.Point(6, 42)
        Me.c_rb_mx_1.Name = "c_rb_mx_1"
        Me.c_rb_mx_1.Size = New System.Drawing.Size(161, 17)
        Me.c_rb_mx_1.TabIndex = 1
        Me.c_rb_mx_1.TabStop = True
        Me.c_rb_mx_1.Text = "Importa da colonna di indice:"
        Me.c_rb_mx_1.UseVisualStyleBackColor = True
        '
        'c_rb_mx_0
        '
        Me.c_rb_mx_0.AutoSize = True
        Me.c_rb_mx_0.Location = New System.Drawing.Point(6, 19)
        Me.c_rb_mx_0.Name = "c_rb_mx_0"
        Me.c_rb_mx_0.Size = New System.Drawing.Size(89, 17)
        Me.c_rb_mx_0.TabIndex = 0
        Me.c_rb_mx_0.TabStop = True
        Me.c_rb_mx_0.Text = "Non presente"
        Me.c_rb_mx_0.UseVisualStyleBackColor = True
        '
        'c_gp_my
        '
        Me.c_gp_my.Controls.Add(Me.c_ncol_my)
        Me.c_gp_my.Controls.Add(Me.c_rb_my_1)
        Me.c_gp_my.Controls.Add(Me.c_rb_my_0)
        Me.c_gp_my.Location = New System.Drawing.Point(3, 151)
        Me.c_gp_my.Name = "c_gp_my"
        Me.c_gp_my.Size = New System.Drawing.Size(236, 68)
        Me.c_gp_my.TabIndex = 6
        Me.c_gp_my.TabStop = False
        Me.c_gp_my.Text = "Sollecitazione My (flessione)"
        '
        'c_ncol_my
        '
        Me.c_ncol_my.Location = New System.Drawing.Point(173, 42)
        Me.c_ncol_my.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_ncol_my.Name = "c_ncol_my"
        Me.c_ncol_my.Size = New System.Drawing.Size(57, 20)
        Me.c_ncol_my.TabIndex = 2
        Me.c_ncol_my.Value = New Decimal(New Integer() {7, 0, 0, 0})
        '
        'c_rb_my_1
        '
        Me.c_rb_my_1.AutoSize = True
        Me.c_rb_my_1.Location = New System.Drawing.Point(6, 42)
        Me.c_rb_my_1.Name = "c_rb_my_1"
        Me.c_rb_my_1.Size = New System.Drawing.Size(161, 17)
        Me.c_rb_my_1.TabIndex = 1
        Me.c_rb_my_1.TabStop = True
        Me.c_rb_my_1.Text = "Importa da colonna di indice:"
        Me.c_rb_my_1.UseVisualStyleBackColor = True
        '
        'c_rb_my_0
        '
        Me.c_rb_my_0.AutoSize = True
        Me.c_rb_my_0.Location = New System.Drawing.Point(6, 19)
        Me.c_rb_my_0.Name = "c_rb_my_0"
        Me.c_rb_my_0.Size = New System.Drawing.Size(89, 17)
        Me.c_rb_my_0.TabIndex = 0
        Me.c_rb_my_0.TabStop = True
        Me.c_rb_my_0.Text = "Non presente"
        Me.c_rb_my_0.UseVisualStyleBackColor = True
        '
        'c_gp_mz
        '
        Me.c_gp_mz.Controls.Add(Me.c_ncol_mz)
        Me.c_gp_mz.Controls.Add(Me.c_rb_mz_1)
        Me.c_gp_mz.Controls.Add(Me.c_rb_mz_0)
        Me.c_gp_mz.Location = New System.Drawing.Point(245, 151)
        Me.c_gp_mz.Name = "c_gp_mz"
        Me.c_gp_mz.Size = New System.Drawing.Size(236, 68)
        Me.c_gp_mz.TabIndex = 7
        Me.c_gp_mz.TabStop = False
        Me.c_gp_mz.Text = "Sollecitazione Mz (torcente)"
        '
        'c_ncol_mz
        '
        Me.c_ncol_mz.Location = New System.Drawing.Point(173, 42)
        Me.c_ncol_mz.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_ncol_mz.Name = "c_ncol_mz"
        Me.c_ncol_mz.Size = New System.Drawing.Size(57, 20)
        Me.c_ncol_mz.TabIndex = 2
        Me.c_ncol_mz.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'c_rb_mz_1
        '
        Me.c_rb_mz_1.AutoSize = True
        Me.c_rb_mz_1.Location = New System.Drawing.Point(6, 42)
        Me.c_rb_mz_1.Name = "c_rb_mz_1"
        Me.c_rb_mz_1.Size = New System.Drawing.Size(161, 17)
        Me.c_rb_mz_1.TabIndex = 1
        Me.c_rb_mz_1.TabStop = True
        Me.c_rb_mz_1.Text = "Importa da colonna di indice:"
        Me.c_rb_mz_1.UseVisualStyleBackColor = True
        '
        'c_rb_mz_0
        '
        Me.c_rb_mz_0.AutoSize = True
        Me.c_rb_mz_0.Location = New System.Drawing.Point(6, 19)
        Me.c_rb_mz_0.Name = "c_rb_mz_0"
        Me.c_rb_mz_0.Size = New System.Drawing.Size(89, 17)
        Me.c_rb_mz_0.TabIndex = 0
        Me.c_rb_mz_0.TabStop = True
        Me.c_rb_mz_0.Text = "Non presente"
        Me.c_rb_mz_0.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.c_cb_ummom)
        Me.GroupBox2.Controls.Add(Me.c_cb_umfor)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(487, 151)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 68)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Unità di misura"
        '
        'c_cb_ummom
        '
        Me.c_cb_ummom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_ummom.FormattingEnabled = True
        Me.c_cb_ummom.Location = New System.Drawing.Point(173, 44)
        Me.c_cb_ummom.Name = "c_cb_ummom"
        Me.c_cb_ummom.Size = New System.Drawing.Size(57, 21)
        Me.c_cb_ummom.TabIndex = 9
        '
        'c_cb_umfor
        '
        Me.c_cb_umfor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_umfor.FormattingEnabled = True
        Me.c_cb_umfor.Location = New System.Drawing.Point(173, 16)
        Me.c_cb_umfor.Name = "c_cb_umfor"
        Me.c_cb_umfor.Size = New System.Drawing.Size(57, 21)
        Me.c_cb_umfor.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 47)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Unità di misura delle coppie"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Unità di misura delle forze"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.c_txt_opzsep)
        Me.GroupBox1.Controls.Add(Me.c_cb_opzran)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 225)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(236, 68)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opzioni lettura"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 19)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(144, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Carattere separatore colonne"
        '
        'c_txt_opzsep
        '
        Me.c_txt_opzsep.Location = New System.Drawing.Point(173, 16)
        Me.c_txt_opzsep.MaxLength = 1
        Me.c_txt_opzsep.Name = "c_txt_opzsep"
        Me.c_txt_opzsep.Size = New System.Drawing.Size(57, 20)
        Me.c_txt_opzsep.TabIndex = 5
        '
        'c_cb_opzran
        '
        Me.c_cb_opzran.AutoSize = True
        Me.c_cb_opzran.Location = New System.Drawing.Point(6, 43)
        Me.c_cb_opzran.Name = "c_cb_opzran"
        Me.c_cb_opzran.Size = New System.Drawing.Size(156, 17)
        Me.c_cb_opzran.TabIndex = 4
        Me.c_cb_opzran.Text = "Salta righe con dati anomali"
        Me.c_cb_opzran.UseVisualStyleBackColor = True
        '
        'c_gp_rig
        '
        Me.c_gp_rig.Controls.Add(Me.c_nrig_ini)
        Me.c_gp_rig.Controls.Add(Me.c_cb_rigfin)
        Me.c_gp_rig.Controls.Add(Me.c_cb_rigini)
        Me.c_gp_rig.Controls.Add(Me.c_nrig_fin)
        Me.c_gp_rig.Location = New System.Drawing.Point(245, 225)
        Me.c_gp_rig.Name = "c_gp_rig"
        Me.c_gp_rig.Size = New System.Drawing.Size(236, 68)
        Me.c_gp_rig.TabIndex = 8
        Me.c_gp_rig.TabStop = False
        Me.c_gp_rig.Text = "Limita indice righe lette"
        '
        'c_nrig_ini
        '
        Me.c_nrig_ini.Location = New System.Drawing.Point(173, 19)
        Me.c_nrig_ini.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.c_nrig_ini.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_nrig_ini.Name = "c_nrig_ini"
        Me.c_nrig_ini.Size = New System.Drawing.Size(57, 20)
        Me.c_nrig_ini.TabIndex = 5
        Me.c_nrig_ini.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'c_cb_rigfin
        '
        Me.c_cb_rigfin.AutoSize = True
        Me.c_cb_rigfin.Location = New System.Drawing.Point(6, 43)
        Me.c_cb_rigfin.Name = "c_cb_rigfin"
        Me.c_cb_rigfin.Size = New System.Drawing.Size(146, 17)
        Me.c_cb_rigfin.TabIndex = 4
        Me.c_cb_rigfin.Text = "Termina la lettura alla riga"
        Me.c_cb_rigfin.UseVisualStyleBackColor = True
        '
        'c_cb_rigini
        '
        Me.c_cb_rigini.AutoSize = True
        Me.c_cb_rigini.Location = New System.Drawing.Point(6, 20)
        Me.c_cb_rigini.Name = "c_cb_rigini"
        Me.c_cb_rigini.Size = New System.Drawing.Size(132, 17)
        Me.c_cb_rigini.TabIndex = 3
        Me.c_cb_rigini.Text = "Inizia la lettura alla riga"
        Me.c_cb_rigini.UseVisualStyleBackColor = True
        '
        'c_nrig_fin
        '
        Me.c_nrig_fin.Location = New System.Drawing.Point(173, 42)
        Me.c_nrig_fin.Maximum = New Decimal(New Integer() {1000000, 0, 0, 0})
        Me.c_nrig_fin.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.c_nrig_fin.Name = "c_nrig_fin"
        Me.c_nrig_fin.Size = New System.Drawing.Size(57, 20)
        Me.c_nrig_fin.TabIndex = 2
        Me.c_nrig_fin.Value = New Decimal(New Integer() {10000, 0, 0, 0})
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.c_txt_fcasesc)
        Me.GroupBox3.Controls.Add(Me.c_cb_fcasesc)
        Me.GroupBox3.Controls.Add(Me.c_txt_fcasinc)
        Me.GroupBox3.Controls.Add(Me.c_cb_fcasinc)
        Me.GroupBox3.Location = New System.Drawing.Point(487, 225)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(236, 68)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Filtro Combinazioni delle azioni"
        '
        'c_txt_fcasesc
        '
        Me.c_txt_fcasesc.Location = New System.Drawing.Point(149, 42)
        Me.c_txt_fcasesc.Name = "c_txt_fcasesc"
        Me.c_txt_fcasesc.Size = New System.Drawing.Size(81, 20)
        Me.c_txt_fcasesc.TabIndex = 7
        '
        'c_cb_fcasesc
        '
        Me.c_cb_fcasesc.AutoSize = True
        Me.c_cb_fcasesc.Location = New System.Drawing.Point(6, 44)
        Me.c_cb_fcasesc.Name = "c_cb_fcasesc"
        Me.c_cb_fcasesc.Size = New System.Drawing.Size(118, 17)
        Me.c_cb_fcasesc.TabIndex = 6
        Me.c_cb_fcasesc.Text = "Escludi se contiene"
        Me.c_cb_fcasesc.UseVisualStyleBackColor = True
        '
        'c_txt_fcasinc
        '
        Me.c_txt_fcasinc.Location = New System.Drawing.Point(149, 16)
        Me.c_txt_fcasinc.Name = "c_txt_fcasinc"
        Me.c_txt_fcasinc.Size = New System.Drawing.Size(81, 20)
        Me.c_txt_fcasinc.TabIndex = 5
        '
        'c_cb_fcasinc
        '
        Me.c_cb_fcasinc.AutoSize = True
        Me.c_cb_fcasinc.Location = New System.Drawing.Point(6, 18)
        Me.c_cb_fcasinc.Name = "c_cb_fcasinc"
        Me.c_cb_fcasinc.Size = New System.Drawing.Size(137, 17)
        Me.c_cb_fcasinc.TabIndex = 4
        Me.c_cb_fcasinc.Text = "Includi solo se contiene"
        Me.c_cb_fcasinc.UseVisualStyleBackColor = True
        '
        'c_val
        '
        Me.c_val.AutoScroll = True
        Me.c_val.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_val.BackColor = System.Drawing.SystemColors.Window
        Me.c_val.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_val.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_val.GriBloccaIntestazione = True
        Me.c_val.GriMostraSempreSelezione = True
        Me.c_val.Location = New System.Drawing.Point(0, 24)
        Me.c_val.Name = "c_val"
        Me.c_val.Size = New System.Drawing.Size(746, 132)
        Me.c_val.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.c_ele)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(746, 24)
        Me.Panel1.TabIndex = 9
        '
        'c_ele
        '
        Me.c_ele.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_ele.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_ele.FormattingEnabled = True
        Me.c_ele.Location = New System.Drawing.Point(240, 0)
        Me.c_ele.Name = "c_ele"
        Me.c_ele.Size = New System.Drawing.Size(506, 21)
        Me.c_ele.TabIndex = 7
        '
        'Label4
        '
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label4.Location = New System.Drawing.Point(0, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(240, 24)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Nome dell'elemento strutturale (se definito)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_flp1
        '
        Me.c_flp1.AutoSize = True
        Me.c_flp1.Controls.Add(Me.c_nf)
        Me.c_flp1.Controls.Add(Me.c_bt_apri)
        Me.c_flp1.Controls.Add(Me.c_bt_leggi)
        Me.c_flp1.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_flp1.Location = New System.Drawing.Point(0, 0)
        Me.c_flp1.Name = "c_flp1"
        Me.c_flp1.Size = New System.Drawing.Size(746, 29)
        Me.c_flp1.TabIndex = 1
        '
        'c_nf
        '
        Me.c_nf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nf.Location = New System.Drawing.Point(3, 3)
        Me.c_nf.Name = "c_nf"
        Me.c_nf.Size = New System.Drawing.Size(478, 20)
        Me.c_nf.TabIndex = 20
        '
        'c_bt_apri
        '
        Me.c_bt_apri.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_apri.Image = CType(resources.GetObject("c_bt_apri.Image"), System.Drawing.Image)
        Me.c_bt_apri.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_apri.Location = New System.Drawing.Point(487, 3)
        Me.c_bt_apri.Name = "c_bt_apri"
        Me.c_bt_apri.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_apri.TabIndex = 22
        Me.c_bt_apri.Text = "    Apri..."
        Me.c_bt_apri.UseVisualStyleBackColor = True
        '
        'c_bt_leggi
        '
        Me.c_bt_leggi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_leggi.Image = CType(resources.GetObject("c_bt_leggi.Image"), System.Drawing.Image)
        Me.c_bt_leggi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_leggi.Location = New System.Drawing.Point(568, 3)
        Me.c_bt_leggi.Name = "c_bt_leggi"
        Me.c_bt_leggi.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_leggi.TabIndex = 23
        Me.c_bt_leggi.Text = "    Carica"
        Me.c_bt_leggi.UseVisualStyleBackColor = True
        '
        'c_ofd
        '
        Me.c_ofd.FileName = "OpenFileDialog1"
        '
        'EstCtrImportaAzioniCsv
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_spl1)
        Me.Controls.Add(Me.c_flp1)
        Me.Name = "EstCtrImportaAzioniCsv"
        Me.Size = New System.Drawing.Size(746, 490)
        Me.c_spl1.Panel1.ResumeLayout(False)
        Me.c_spl1.Panel2.ResumeLayout(False)
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl1.ResumeLayout(False)
        Me.c_flp2.ResumeLayout(False)
        Me.c_gp_iele.ResumeLayout(False)
        Me.c_gp_iele.PerformLayout()
        CType(Me.c_ncol_iele, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_gp_icas.ResumeLayout(False)
        Me.c_gp_icas.PerformLayout()
        CType(Me.c_ncol_icas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_gp_nz.ResumeLayout(False)
        Me.c_gp_nz.PerformLayout()
        CType(Me.c_ncol_nz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_gp_tx.ResumeLayout(False)
        Me.c_gp_tx.PerformLayout()
        CType(Me.c_ncol_tx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_gp_ty.ResumeLayout(False)
        Me.c_gp_ty.PerformLayout()
        CType(Me.c_ncol_ty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_gp_mx.ResumeLayout(False)
        Me.c_gp_mx.PerformLayout()
        CType(Me.c_ncol_mx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_gp_my.ResumeLayout(False)
        Me.c_gp_my.PerformLayout()
        CType(Me.c_ncol_my, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_gp_mz.ResumeLayout(False)
        Me.c_gp_mz.PerformLayout()
        CType(Me.c_ncol_mz, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.c_gp_rig.ResumeLayout(False)
        Me.c_gp_rig.PerformLayout()
        CType(Me.c_nrig_ini, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_nrig_fin, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.c_flp1.ResumeLayout(False)
        Me.c_flp1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_spl1 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_flp2 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents c_gp_iele As System.Windows.Forms.GroupBox
    Friend WithEvents c_rb_iele_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_rb_iele_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_ncol_iele As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_gp_icas As System.Windows.Forms.GroupBox
    Friend WithEvents c_ncol_icas As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_rb_icas_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_rb_icas_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gp_nz As System.Windows.Forms.GroupBox
    Friend WithEvents c_ncol_nz As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_rb_nz_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_rb_nz_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gp_tx As System.Windows.Forms.GroupBox
    Friend WithEvents c_ncol_tx As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_rb_tx_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_rb_tx_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gp_ty As System.Windows.Forms.GroupBox
    Friend WithEvents c_ncol_ty As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_rb_ty_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_rb_ty_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gp_mx As System.Windows.Forms.GroupBox
    Friend WithEvents c_ncol_mx As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_rb_mx_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_rb_mx_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gp_my As System.Windows.Forms.GroupBox
    Friend WithEvents c_ncol_my As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_rb_my_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_rb_my_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gp_mz As System.Windows.Forms.GroupBox
    Friend WithEvents c_ncol_mz As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_rb_mz_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_rb_mz_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_val As MideVan.CtrGriStringhe
    Friend WithEvents c_ele As System.Windows.Forms.ComboBox
    Friend WithEvents c_flp1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents c_nf As System.Windows.Forms.TextBox
    Friend WithEvents c_bt_leggi As System.Windows.Forms.Button
    Friend WithEvents c_bt_apri As System.Windows.Forms.Button
    Friend WithEvents c_ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents c_gp_rig As System.Windows.Forms.GroupBox
    Friend WithEvents c_nrig_ini As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_cb_rigfin As System.Windows.Forms.CheckBox
    Friend WithEvents c_cb_rigini As System.Windows.Forms.CheckBox
    Friend WithEvents c_nrig_fin As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_txt_opzsep As System.Windows.Forms.TextBox
    Friend WithEvents c_cb_opzran As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents c_cb_ummom As System.Windows.Forms.ComboBox
    Friend WithEvents c_cb_umfor As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents c_txt_fcasesc As System.Windows.Forms.TextBox
    Friend WithEvents c_cb_fcasesc As System.Windows.Forms.CheckBox
    Friend WithEvents c_txt_fcasinc As System.Windows.Forms.TextBox
    Friend WithEvents c_cb_fcasinc As System.Windows.Forms.CheckBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label

End Class
