<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Proponi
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Proponi))
        Me.cb_fp_diam = New System.Windows.Forms.CheckBox()
        Me.cb_fp_num = New System.Windows.Forms.CheckBox()
        Me.bt_conferma = New System.Windows.Forms.Button()
        Me.bt_proponi = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lb_ok = New System.Windows.Forms.Label()
        Me.lb_problemi = New System.Windows.Forms.Label()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.c_pr_fp_AfpMax = New MideVan.CtrNumero()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.c_pr_fp_AfpMin = New MideVan.CtrNumero()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.c_pr_fp_intFmin = New MideVan.CtrNumero()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.c_pr_fp_intFmax = New MideVan.CtrNumero()
        Me.c_pr_fp_diam1 = New MideVan.CtrNumero()
        Me.c_pr_fp_diam3 = New MideVan.CtrNumero()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.c_pr_fp_diam2 = New MideVan.CtrNumero()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.c_pr_fp_numMax = New MideVan.CtrNumero()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.c_pr_fp_numMin = New MideVan.CtrNumero()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_pr_so_AsoMin = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_pr_so_diam = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_pr_so_pasMax = New MideVan.CtrNumero()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.p_sv = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_pr_sv_AsvMin = New MideVan.CtrNumero()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_pr_sv_diam = New MideVan.CtrNumero()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.c_pr_sv_pasMax = New MideVan.CtrNumero()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.pb_fpNO = New System.Windows.Forms.PictureBox()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.c_fp_Afp = New MideVan.CtrNumero()
        Me.pb_fpOK = New System.Windows.Forms.PictureBox()
        Me.lb_fp_afp = New System.Windows.Forms.Label()
        Me.c_fp_intF = New MideVan.CtrNumero()
        Me.c_fp_diam = New MideVan.CtrNumero()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.lb_fp_intf = New System.Windows.Forms.Label()
        Me.c_fp_num = New MideVan.CtrNumero()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.pb_soNO = New System.Windows.Forms.PictureBox()
        Me.pb_soOK = New System.Windows.Forms.PictureBox()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.c_so_Aso = New MideVan.CtrNumero()
        Me.lb_so_aso = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.c_so_diam = New MideVan.CtrNumero()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.c_so_pas = New MideVan.CtrNumero()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.p_svPr2 = New System.Windows.Forms.Panel()
        Me.pb_svNO = New System.Windows.Forms.PictureBox()
        Me.pb_svOK = New System.Windows.Forms.PictureBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.c_sv_Asv = New MideVan.CtrNumero()
        Me.lb_sv_asv = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.c_sv_diam = New MideVan.CtrNumero()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.c_sv_pas = New MideVan.CtrNumero()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.cb_stfVert = New System.Windows.Forms.CheckBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.btn_plinti_annulla = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.lb_attivaCheck = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel10.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.p_sv.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.pb_fpNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_fpOK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.pb_soNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_soOK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.p_svPr2.SuspendLayout()
        CType(Me.pb_svNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_svOK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cb_fp_diam
        '
        Me.cb_fp_diam.AutoSize = True
        Me.cb_fp_diam.BackColor = System.Drawing.Color.Transparent
        Me.cb_fp_diam.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_fp_diam.Location = New System.Drawing.Point(202, 134)
        Me.cb_fp_diam.Name = "cb_fp_diam"
        Me.cb_fp_diam.Size = New System.Drawing.Size(157, 19)
        Me.cb_fp_diam.TabIndex = 2
        Me.cb_fp_diam.Text = "diametro Ferri Principali"
        Me.cb_fp_diam.UseVisualStyleBackColor = False
        '
        'cb_fp_num
        '
        Me.cb_fp_num.AutoSize = True
        Me.cb_fp_num.BackColor = System.Drawing.Color.Transparent
        Me.cb_fp_num.Checked = True
        Me.cb_fp_num.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_fp_num.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_fp_num.Location = New System.Drawing.Point(202, 117)
        Me.cb_fp_num.Name = "cb_fp_num"
        Me.cb_fp_num.Size = New System.Drawing.Size(151, 19)
        Me.cb_fp_num.TabIndex = 1
        Me.cb_fp_num.Text = "numero Ferri Principali"
        Me.cb_fp_num.UseVisualStyleBackColor = False
        '
        'bt_conferma
        '
        Me.bt_conferma.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_conferma.Image = CType(resources.GetObject("bt_conferma.Image"), System.Drawing.Image)
        Me.bt_conferma.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_conferma.Location = New System.Drawing.Point(464, 546)
        Me.bt_conferma.Name = "bt_conferma"
        Me.bt_conferma.Size = New System.Drawing.Size(83, 25)
        Me.bt_conferma.TabIndex = 31
        Me.bt_conferma.Text = "      Conferma"
        Me.bt_conferma.UseVisualStyleBackColor = False
        '
        'bt_proponi
        '
        Me.bt_proponi.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_proponi.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_proponi.Image = CType(resources.GetObject("bt_proponi.Image"), System.Drawing.Image)
        Me.bt_proponi.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.bt_proponi.Location = New System.Drawing.Point(239, 215)
        Me.bt_proponi.Name = "bt_proponi"
        Me.bt_proponi.Size = New System.Drawing.Size(83, 25)
        Me.bt_proponi.TabIndex = 30
        Me.bt_proponi.Text = " Proponi"
        Me.bt_proponi.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolTip1.SetToolTip(Me.bt_proponi, "Esegue la verifica della mensola utilizzando i parametri ferri scelti")
        Me.bt_proponi.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.LightCyan
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(9, 7)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(542, 31)
        Me.Label9.TabIndex = 33
        Me.Label9.Text = "Immettere i parameti entro i quali il programma potrà cercare di verificare in au" & _
    "tomatico " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "la Mensola " & _
    "Tozza ( selezionare almeno un check per progettare)."
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_ok
        '
        Me.lb_ok.AutoSize = True
        Me.lb_ok.BackColor = System.Drawing.Color.PaleGreen
        Me.lb_ok.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_ok.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_ok.Location = New System.Drawing.Point(238, 179)
        Me.lb_ok.Name = "lb_ok"
        Me.lb_ok.Size = New System.Drawing.Size(84, 30)
        Me.lb_ok.TabIndex = 47
        Me.lb_ok.Text = "Tutti i sestetti " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "sono  verificati!!"
        Me.lb_ok.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_ok.Visible = False
        '
        'lb_problemi
        '
        Me.lb_problemi.AutoSize = True
        Me.lb_problemi.BackColor = System.Drawing.Color.OrangeRed
        Me.lb_problemi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_problemi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_problemi.Location = New System.Drawing.Point(201, 282)
        Me.lb_problemi.Name = "lb_problemi"
        Me.lb_problemi.Size = New System.Drawing.Size(159, 30)
        Me.lb_problemi.TabIndex = 48
        Me.lb_problemi.Text = "Impossibile risolvere," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "rivedere parametri o geometria." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.lb_problemi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_problemi.Visible = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button5.Location = New System.Drawing.Point(3, 531)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(25, 25)
        Me.Button5.TabIndex = 56
        Me.Button5.Text = "      "
        Me.ToolTip1.SetToolTip(Me.Button5, "Ricarica le impostazioni di default dei parametri ferri")
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(29, 536)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(191, 14)
        Me.Label13.TabIndex = 74
        Me.Label13.Text = "(Reimposta i Parametri Ferri di Default)"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(17, 307)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(110, 17)
        Me.Label24.TabIndex = 90
        Me.Label24.Text = "Staffe Orizzontali"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(17, 67)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(110, 17)
        Me.Label23.TabIndex = 89
        Me.Label23.Text = "Ferro Principale"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Transparent
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Controls.Add(Me.c_pr_fp_AfpMax)
        Me.Panel10.Controls.Add(Me.Label41)
        Me.Panel10.Controls.Add(Me.Label42)
        Me.Panel10.Controls.Add(Me.c_pr_fp_AfpMin)
        Me.Panel10.Controls.Add(Me.Label40)
        Me.Panel10.Controls.Add(Me.Label39)
        Me.Panel10.Controls.Add(Me.c_pr_fp_intFmin)
        Me.Panel10.Controls.Add(Me.Label38)
        Me.Panel10.Controls.Add(Me.c_pr_fp_intFmax)
        Me.Panel10.Controls.Add(Me.c_pr_fp_diam1)
        Me.Panel10.Controls.Add(Me.c_pr_fp_diam3)
        Me.Panel10.Controls.Add(Me.Label35)
        Me.Panel10.Controls.Add(Me.Label29)
        Me.Panel10.Controls.Add(Me.Label36)
        Me.Panel10.Controls.Add(Me.Label37)
        Me.Panel10.Controls.Add(Me.c_pr_fp_diam2)
        Me.Panel10.Controls.Add(Me.Label32)
        Me.Panel10.Controls.Add(Me.Label26)
        Me.Panel10.Controls.Add(Me.Label33)
        Me.Panel10.Controls.Add(Me.Label34)
        Me.Panel10.Controls.Add(Me.c_pr_fp_numMax)
        Me.Panel10.Controls.Add(Me.Label30)
        Me.Panel10.Controls.Add(Me.c_pr_fp_numMin)
        Me.Panel10.Controls.Add(Me.Label27)
        Me.Panel10.Controls.Add(Me.Label31)
        Me.Panel10.Controls.Add(Me.Label28)
        Me.Panel10.Controls.Add(Me.Label22)
        Me.Panel10.Location = New System.Drawing.Point(12, 75)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(176, 223)
        Me.Panel10.TabIndex = 86
        '
        'c_pr_fp_AfpMax
        '
        Me.c_pr_fp_AfpMax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_fp_AfpMax.Location = New System.Drawing.Point(111, 194)
        Me.c_pr_fp_AfpMax.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_fp_AfpMax.Name = "c_pr_fp_AfpMax"
        Me.c_pr_fp_AfpMax.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_pr_fp_AfpMax.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Short), 2, 6, -1, CType(0, Short))
        Me.c_pr_fp_AfpMax.NumValore = 0.4R
        Me.c_pr_fp_AfpMax.Size = New System.Drawing.Size(40, 20)
        Me.c_pr_fp_AfpMax.TabIndex = 101
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.Location = New System.Drawing.Point(7, 197)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(106, 14)
        Me.Label41.TabIndex = 102
        Me.Label41.Text = "Afp max (% di Ac) ="
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(150, 197)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(17, 14)
        Me.Label42.TabIndex = 100
        Me.Label42.Text = "%"
        '
        'c_pr_fp_AfpMin
        '
        Me.c_pr_fp_AfpMin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_fp_AfpMin.Location = New System.Drawing.Point(111, 175)
        Me.c_pr_fp_AfpMin.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_fp_AfpMin.Name = "c_pr_fp_AfpMin"
        Me.c_pr_fp_AfpMin.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_pr_fp_AfpMin.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Short), 2, 6, -1, CType(0, Short))
        Me.c_pr_fp_AfpMin.NumValore = 0.1R
        Me.c_pr_fp_AfpMin.Size = New System.Drawing.Size(40, 20)
        Me.c_pr_fp_AfpMin.TabIndex = 98
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(7, 178)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(102, 14)
        Me.Label40.TabIndex = 99
        Me.Label40.Text = "Afp min (% di Ac) ="
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(21, 75)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(51, 28)
        Me.Label39.TabIndex = 97
        Me.Label39.Text = "diametri" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "possibili :"
        '
        'c_pr_fp_intFmin
        '
        Me.c_pr_fp_intFmin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_fp_intFmin.Location = New System.Drawing.Point(111, 128)
        Me.c_pr_fp_intFmin.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_fp_intFmin.Name = "c_pr_fp_intFmin"
        Me.c_pr_fp_intFmin.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_pr_fp_intFmin.NumValore = 10.0R
        Me.c_pr_fp_intFmin.Size = New System.Drawing.Size(56, 20)
        Me.c_pr_fp_intFmin.TabIndex = 96
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(3, 150)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(106, 14)
        Me.Label38.TabIndex = 95
        Me.Label38.Text = "interferro massimo ="
        '
        'c_pr_fp_intFmax
        '
        Me.c_pr_fp_intFmax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_fp_intFmax.Location = New System.Drawing.Point(111, 147)
        Me.c_pr_fp_intFmax.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_fp_intFmax.Name = "c_pr_fp_intFmax"
        Me.c_pr_fp_intFmax.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_pr_fp_intFmax.NumValore = 50.0R
        Me.c_pr_fp_intFmax.Size = New System.Drawing.Size(56, 20)
        Me.c_pr_fp_intFmax.TabIndex = 94
        '
        'c_pr_fp_diam1
        '
        Me.c_pr_fp_diam1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_fp_diam1.Location = New System.Drawing.Point(112, 61)
        Me.c_pr_fp_diam1.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_fp_diam1.Name = "c_pr_fp_diam1"
        Me.c_pr_fp_diam1.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_pr_fp_diam1.NumIndiceUnita = 2
        Me.c_pr_fp_diam1.NumValore = 1.6R
        Me.c_pr_fp_diam1.Size = New System.Drawing.Size(56, 20)
        Me.c_pr_fp_diam1.TabIndex = 93
        '
        'c_pr_fp_diam3
        '
        Me.c_pr_fp_diam3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_fp_diam3.Location = New System.Drawing.Point(112, 99)
        Me.c_pr_fp_diam3.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_fp_diam3.Name = "c_pr_fp_diam3"
        Me.c_pr_fp_diam3.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_pr_fp_diam3.NumIndiceUnita = 2
        Me.c_pr_fp_diam3.NumValore = 2.0R
        Me.c_pr_fp_diam3.Size = New System.Drawing.Size(56, 20)
        Me.c_pr_fp_diam3.TabIndex = 89
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(93, 109)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(9, 10)
        Me.Label35.TabIndex = 92
        Me.Label35.Text = "3"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(150, 178)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(17, 14)
        Me.Label29.TabIndex = 81
        Me.Label29.Text = "%"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(96, 101)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(16, 14)
        Me.Label36.TabIndex = 90
        Me.Label36.Text = " ="
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label37.Location = New System.Drawing.Point(83, 98)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(16, 16)
        Me.Label37.TabIndex = 91
        Me.Label37.Text = "f"
        '
        'c_pr_fp_diam2
        '
        Me.c_pr_fp_diam2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_fp_diam2.Location = New System.Drawing.Point(112, 80)
        Me.c_pr_fp_diam2.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_fp_diam2.Name = "c_pr_fp_diam2"
        Me.c_pr_fp_diam2.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_pr_fp_diam2.NumIndiceUnita = 2
        Me.c_pr_fp_diam2.NumValore = 1.8R
        Me.c_pr_fp_diam2.Size = New System.Drawing.Size(56, 20)
        Me.c_pr_fp_diam2.TabIndex = 85
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(93, 90)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(9, 10)
        Me.Label32.TabIndex = 88
        Me.Label32.Text = "2"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(13, 131)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(96, 14)
        Me.Label26.TabIndex = 78
        Me.Label26.Text = "interferro minimo ="
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(96, 82)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(16, 14)
        Me.Label33.TabIndex = 86
        Me.Label33.Text = " ="
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label34.Location = New System.Drawing.Point(83, 79)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(16, 16)
        Me.Label34.TabIndex = 87
        Me.Label34.Text = "f"
        '
        'c_pr_fp_numMax
        '
        Me.c_pr_fp_numMax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_fp_numMax.Location = New System.Drawing.Point(112, 33)
        Me.c_pr_fp_numMax.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_fp_numMax.Name = "c_pr_fp_numMax"
        Me.c_pr_fp_numMax.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_pr_fp_numMax.NumValore = 5.0R
        Me.c_pr_fp_numMax.Size = New System.Drawing.Size(40, 20)
        Me.c_pr_fp_numMax.TabIndex = 82
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(13, 36)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(97, 14)
        Me.Label30.TabIndex = 83
        Me.Label30.Text = "numero massimo ="
        '
        'c_pr_fp_numMin
        '
        Me.c_pr_fp_numMin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_fp_numMin.Location = New System.Drawing.Point(112, 14)
        Me.c_pr_fp_numMin.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_fp_numMin.Name = "c_pr_fp_numMin"
        Me.c_pr_fp_numMin.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_pr_fp_numMin.NumValore = 2.0R
        Me.c_pr_fp_numMin.Size = New System.Drawing.Size(40, 20)
        Me.c_pr_fp_numMin.TabIndex = 72
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(23, 17)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(87, 14)
        Me.Label27.TabIndex = 73
        Me.Label27.Text = "numero minimo ="
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Arial", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(93, 71)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(9, 10)
        Me.Label31.TabIndex = 84
        Me.Label31.Text = "1"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(96, 63)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(16, 14)
        Me.Label28.TabIndex = 75
        Me.Label28.Text = " ="
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label22.Location = New System.Drawing.Point(83, 60)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(16, 16)
        Me.Label22.TabIndex = 76
        Me.Label22.Text = "f"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.Label10)
        Me.Panel7.Controls.Add(Me.c_pr_so_AsoMin)
        Me.Panel7.Controls.Add(Me.Label3)
        Me.Panel7.Controls.Add(Me.Label4)
        Me.Panel7.Controls.Add(Me.c_pr_so_diam)
        Me.Panel7.Controls.Add(Me.Label1)
        Me.Panel7.Controls.Add(Me.Label2)
        Me.Panel7.Controls.Add(Me.c_pr_so_pasMax)
        Me.Panel7.Controls.Add(Me.Label8)
        Me.Panel7.Location = New System.Drawing.Point(12, 315)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(176, 97)
        Me.Panel7.TabIndex = 87
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(25, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(54, 14)
        Me.Label10.TabIndex = 104
        Me.Label10.Text = "diametro :"
        '
        'c_pr_so_AsoMin
        '
        Me.c_pr_so_AsoMin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_so_AsoMin.Location = New System.Drawing.Point(111, 66)
        Me.c_pr_so_AsoMin.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_so_AsoMin.Name = "c_pr_so_AsoMin"
        Me.c_pr_so_AsoMin.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_pr_so_AsoMin.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Short), 2, 6, -1, CType(0, Short))
        Me.c_pr_so_AsoMin.NumValore = 0.1R
        Me.c_pr_so_AsoMin.Size = New System.Drawing.Size(40, 20)
        Me.c_pr_so_AsoMin.TabIndex = 102
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 14)
        Me.Label3.TabIndex = 103
        Me.Label3.Text = "Aso min (% di Ac) ="
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(150, 69)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(17, 14)
        Me.Label4.TabIndex = 101
        Me.Label4.Text = "%"
        '
        'c_pr_so_diam
        '
        Me.c_pr_so_diam.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_so_diam.Location = New System.Drawing.Point(111, 11)
        Me.c_pr_so_diam.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_so_diam.Name = "c_pr_so_diam"
        Me.c_pr_so_diam.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_pr_so_diam.NumIndiceUnita = 2
        Me.c_pr_so_diam.NumValore = 1.2R
        Me.c_pr_so_diam.Size = New System.Drawing.Size(56, 20)
        Me.c_pr_so_diam.TabIndex = 100
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(95, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(16, 14)
        Me.Label1.TabIndex = 98
        Me.Label1.Text = " ="
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label2.Location = New System.Drawing.Point(84, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 16)
        Me.Label2.TabIndex = 99
        Me.Label2.Text = "f"
        '
        'c_pr_so_pasMax
        '
        Me.c_pr_so_pasMax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_so_pasMax.Location = New System.Drawing.Point(111, 39)
        Me.c_pr_so_pasMax.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_so_pasMax.Name = "c_pr_so_pasMax"
        Me.c_pr_so_pasMax.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_pr_so_pasMax.NumValore = 8.0R
        Me.c_pr_so_pasMax.Size = New System.Drawing.Size(56, 20)
        Me.c_pr_so_pasMax.TabIndex = 97
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(18, 42)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(91, 14)
        Me.Label8.TabIndex = 68
        Me.Label8.Text = "passo massimo ="
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(17, 421)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(110, 17)
        Me.Label25.TabIndex = 91
        Me.Label25.Text = "   Staffe Verticali"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'p_sv
        '
        Me.p_sv.BackColor = System.Drawing.Color.Transparent
        Me.p_sv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_sv.Controls.Add(Me.Label5)
        Me.p_sv.Controls.Add(Me.c_pr_sv_AsvMin)
        Me.p_sv.Controls.Add(Me.Label6)
        Me.p_sv.Controls.Add(Me.Label7)
        Me.p_sv.Controls.Add(Me.c_pr_sv_diam)
        Me.p_sv.Controls.Add(Me.Label11)
        Me.p_sv.Controls.Add(Me.Label12)
        Me.p_sv.Controls.Add(Me.c_pr_sv_pasMax)
        Me.p_sv.Controls.Add(Me.Label21)
        Me.p_sv.Location = New System.Drawing.Point(12, 429)
        Me.p_sv.Name = "p_sv"
        Me.p_sv.Size = New System.Drawing.Size(176, 97)
        Me.p_sv.TabIndex = 88
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(25, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 14)
        Me.Label5.TabIndex = 113
        Me.Label5.Text = "diametro :"
        '
        'c_pr_sv_AsvMin
        '
        Me.c_pr_sv_AsvMin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_sv_AsvMin.Location = New System.Drawing.Point(111, 67)
        Me.c_pr_sv_AsvMin.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_sv_AsvMin.Name = "c_pr_sv_AsvMin"
        Me.c_pr_sv_AsvMin.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_pr_sv_AsvMin.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Short), 2, 6, -1, CType(0, Short))
        Me.c_pr_sv_AsvMin.NumValore = 0.1R
        Me.c_pr_sv_AsvMin.Size = New System.Drawing.Size(40, 20)
        Me.c_pr_sv_AsvMin.TabIndex = 111
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(5, 70)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(104, 14)
        Me.Label6.TabIndex = 112
        Me.Label6.Text = "Asv min (% di Ac) ="
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(150, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(17, 14)
        Me.Label7.TabIndex = 110
        Me.Label7.Text = "%"
        '
        'c_pr_sv_diam
        '
        Me.c_pr_sv_diam.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_sv_diam.Location = New System.Drawing.Point(111, 12)
        Me.c_pr_sv_diam.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_sv_diam.Name = "c_pr_sv_diam"
        Me.c_pr_sv_diam.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_pr_sv_diam.NumIndiceUnita = 2
        Me.c_pr_sv_diam.NumValore = 1.2R
        Me.c_pr_sv_diam.Size = New System.Drawing.Size(56, 20)
        Me.c_pr_sv_diam.TabIndex = 109
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(95, 14)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(16, 14)
        Me.Label11.TabIndex = 107
        Me.Label11.Text = " ="
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label12.Location = New System.Drawing.Point(84, 12)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(16, 16)
        Me.Label12.TabIndex = 108
        Me.Label12.Text = "f"
        '
        'c_pr_sv_pasMax
        '
        Me.c_pr_sv_pasMax.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_pr_sv_pasMax.Location = New System.Drawing.Point(111, 40)
        Me.c_pr_sv_pasMax.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_pr_sv_pasMax.Name = "c_pr_sv_pasMax"
        Me.c_pr_sv_pasMax.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_pr_sv_pasMax.NumValore = 8.0R
        Me.c_pr_sv_pasMax.Size = New System.Drawing.Size(56, 20)
        Me.c_pr_sv_pasMax.TabIndex = 106
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(18, 43)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(91, 14)
        Me.Label21.TabIndex = 105
        Me.Label21.Text = "passo massimo ="
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.Label43.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label43.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.White
        Me.Label43.Location = New System.Drawing.Point(379, 307)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(110, 17)
        Me.Label43.TabIndex = 96
        Me.Label43.Text = "Staffe Orizzontali"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label44.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.ForeColor = System.Drawing.Color.White
        Me.Label44.Location = New System.Drawing.Point(379, 67)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(110, 17)
        Me.Label44.TabIndex = 95
        Me.Label44.Text = "Ferro Principale"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.pb_fpNO)
        Me.Panel1.Controls.Add(Me.Label62)
        Me.Panel1.Controls.Add(Me.c_fp_Afp)
        Me.Panel1.Controls.Add(Me.pb_fpOK)
        Me.Panel1.Controls.Add(Me.lb_fp_afp)
        Me.Panel1.Controls.Add(Me.c_fp_intF)
        Me.Panel1.Controls.Add(Me.c_fp_diam)
        Me.Panel1.Controls.Add(Me.Label51)
        Me.Panel1.Controls.Add(Me.lb_fp_intf)
        Me.Panel1.Controls.Add(Me.c_fp_num)
        Me.Panel1.Controls.Add(Me.Label59)
        Me.Panel1.Controls.Add(Me.Label61)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Location = New System.Drawing.Point(374, 75)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(176, 223)
        Me.Panel1.TabIndex = 92
        '
        'pb_fpNO
        '
        Me.pb_fpNO.BackColor = System.Drawing.Color.Transparent
        Me.pb_fpNO.Image = CType(resources.GetObject("pb_fpNO.Image"), System.Drawing.Image)
        Me.pb_fpNO.Location = New System.Drawing.Point(1, 10)
        Me.pb_fpNO.Name = "pb_fpNO"
        Me.pb_fpNO.Size = New System.Drawing.Size(24, 24)
        Me.pb_fpNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_fpNO.TabIndex = 107
        Me.pb_fpNO.TabStop = False
        Me.pb_fpNO.Visible = False
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label62.Location = New System.Drawing.Point(73, 85)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(16, 16)
        Me.Label62.TabIndex = 76
        Me.Label62.Text = "f"
        '
        'c_fp_Afp
        '
        Me.c_fp_Afp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fp_Afp.Location = New System.Drawing.Point(102, 144)
        Me.c_fp_Afp.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fp_Afp.Name = "c_fp_Afp"
        Me.c_fp_Afp.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_fp_Afp.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Short), 2, 6, -1, CType(0, Short))
        Me.c_fp_Afp.NumReadOnly = True
        Me.c_fp_Afp.Size = New System.Drawing.Size(40, 20)
        Me.c_fp_Afp.TabIndex = 98
        '
        'pb_fpOK
        '
        Me.pb_fpOK.BackColor = System.Drawing.Color.Transparent
        Me.pb_fpOK.Image = CType(resources.GetObject("pb_fpOK.Image"), System.Drawing.Image)
        Me.pb_fpOK.Location = New System.Drawing.Point(1, 10)
        Me.pb_fpOK.Name = "pb_fpOK"
        Me.pb_fpOK.Size = New System.Drawing.Size(24, 24)
        Me.pb_fpOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_fpOK.TabIndex = 106
        Me.pb_fpOK.TabStop = False
        Me.pb_fpOK.Visible = False
        '
        'lb_fp_afp
        '
        Me.lb_fp_afp.AutoSize = True
        Me.lb_fp_afp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_fp_afp.Location = New System.Drawing.Point(17, 147)
        Me.lb_fp_afp.Name = "lb_fp_afp"
        Me.lb_fp_afp.Size = New System.Drawing.Size(83, 14)
        Me.lb_fp_afp.TabIndex = 99
        Me.lb_fp_afp.Text = "Afp (% di Ac) ="
        '
        'c_fp_intF
        '
        Me.c_fp_intF.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fp_intF.Location = New System.Drawing.Point(102, 115)
        Me.c_fp_intF.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fp_intF.Name = "c_fp_intF"
        Me.c_fp_intF.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_fp_intF.NumReadOnly = True
        Me.c_fp_intF.Size = New System.Drawing.Size(56, 20)
        Me.c_fp_intF.TabIndex = 96
        '
        'c_fp_diam
        '
        Me.c_fp_diam.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fp_diam.Location = New System.Drawing.Point(102, 86)
        Me.c_fp_diam.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fp_diam.Name = "c_fp_diam"
        Me.c_fp_diam.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_fp_diam.NumIndiceUnita = 2
        Me.c_fp_diam.NumReadOnly = True
        Me.c_fp_diam.Size = New System.Drawing.Size(56, 20)
        Me.c_fp_diam.TabIndex = 93
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label51.Location = New System.Drawing.Point(141, 147)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(17, 14)
        Me.Label51.TabIndex = 81
        Me.Label51.Text = "%"
        '
        'lb_fp_intf
        '
        Me.lb_fp_intf.AutoSize = True
        Me.lb_fp_intf.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_fp_intf.Location = New System.Drawing.Point(39, 118)
        Me.lb_fp_intf.Name = "lb_fp_intf"
        Me.lb_fp_intf.Size = New System.Drawing.Size(61, 14)
        Me.lb_fp_intf.TabIndex = 78
        Me.lb_fp_intf.Text = "interferro ="
        '
        'c_fp_num
        '
        Me.c_fp_num.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fp_num.Location = New System.Drawing.Point(102, 57)
        Me.c_fp_num.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fp_num.Name = "c_fp_num"
        Me.c_fp_num.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_fp_num.NumReadOnly = True
        Me.c_fp_num.Size = New System.Drawing.Size(40, 20)
        Me.c_fp_num.TabIndex = 72
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label59.Location = New System.Drawing.Point(48, 60)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(52, 14)
        Me.Label59.TabIndex = 73
        Me.Label59.Text = "numero ="
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label61.Location = New System.Drawing.Point(86, 88)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(16, 14)
        Me.Label61.TabIndex = 75
        Me.Label61.Text = " ="
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(23, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(54, 14)
        Me.Label14.TabIndex = 105
        Me.Label14.Text = "diametro :"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.pb_soNO)
        Me.Panel2.Controls.Add(Me.pb_soOK)
        Me.Panel2.Controls.Add(Me.Label67)
        Me.Panel2.Controls.Add(Me.c_so_Aso)
        Me.Panel2.Controls.Add(Me.lb_so_aso)
        Me.Panel2.Controls.Add(Me.Label65)
        Me.Panel2.Controls.Add(Me.c_so_diam)
        Me.Panel2.Controls.Add(Me.Label66)
        Me.Panel2.Controls.Add(Me.c_so_pas)
        Me.Panel2.Controls.Add(Me.Label68)
        Me.Panel2.Controls.Add(Me.Label63)
        Me.Panel2.Location = New System.Drawing.Point(374, 315)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(176, 97)
        Me.Panel2.TabIndex = 93
        '
        'pb_soNO
        '
        Me.pb_soNO.BackColor = System.Drawing.Color.Transparent
        Me.pb_soNO.Image = CType(resources.GetObject("pb_soNO.Image"), System.Drawing.Image)
        Me.pb_soNO.Location = New System.Drawing.Point(1, 35)
        Me.pb_soNO.Name = "pb_soNO"
        Me.pb_soNO.Size = New System.Drawing.Size(24, 24)
        Me.pb_soNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_soNO.TabIndex = 109
        Me.pb_soNO.TabStop = False
        Me.pb_soNO.Visible = False
        '
        'pb_soOK
        '
        Me.pb_soOK.BackColor = System.Drawing.Color.Transparent
        Me.pb_soOK.Image = CType(resources.GetObject("pb_soOK.Image"), System.Drawing.Image)
        Me.pb_soOK.Location = New System.Drawing.Point(1, 35)
        Me.pb_soOK.Name = "pb_soOK"
        Me.pb_soOK.Size = New System.Drawing.Size(24, 24)
        Me.pb_soOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_soOK.TabIndex = 108
        Me.pb_soOK.TabStop = False
        Me.pb_soOK.Visible = False
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label67.Location = New System.Drawing.Point(76, 11)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(16, 16)
        Me.Label67.TabIndex = 99
        Me.Label67.Text = "f"
        '
        'c_so_Aso
        '
        Me.c_so_Aso.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_so_Aso.Location = New System.Drawing.Point(103, 66)
        Me.c_so_Aso.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_so_Aso.Name = "c_so_Aso"
        Me.c_so_Aso.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_so_Aso.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Short), 2, 6, -1, CType(0, Short))
        Me.c_so_Aso.NumReadOnly = True
        Me.c_so_Aso.Size = New System.Drawing.Size(40, 20)
        Me.c_so_Aso.TabIndex = 102
        '
        'lb_so_aso
        '
        Me.lb_so_aso.AutoSize = True
        Me.lb_so_aso.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_so_aso.Location = New System.Drawing.Point(16, 69)
        Me.lb_so_aso.Name = "lb_so_aso"
        Me.lb_so_aso.Size = New System.Drawing.Size(85, 14)
        Me.lb_so_aso.TabIndex = 103
        Me.lb_so_aso.Text = "Aso (% di Ac) ="
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label65.Location = New System.Drawing.Point(142, 69)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(17, 14)
        Me.Label65.TabIndex = 101
        Me.Label65.Text = "%"
        '
        'c_so_diam
        '
        Me.c_so_diam.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_so_diam.Location = New System.Drawing.Point(103, 11)
        Me.c_so_diam.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_so_diam.Name = "c_so_diam"
        Me.c_so_diam.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_so_diam.NumIndiceUnita = 2
        Me.c_so_diam.NumReadOnly = True
        Me.c_so_diam.Size = New System.Drawing.Size(56, 20)
        Me.c_so_diam.TabIndex = 100
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label66.Location = New System.Drawing.Point(87, 13)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(16, 14)
        Me.Label66.TabIndex = 98
        Me.Label66.Text = " ="
        '
        'c_so_pas
        '
        Me.c_so_pas.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_so_pas.Location = New System.Drawing.Point(103, 39)
        Me.c_so_pas.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_so_pas.Name = "c_so_pas"
        Me.c_so_pas.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_so_pas.NumReadOnly = True
        Me.c_so_pas.Size = New System.Drawing.Size(56, 20)
        Me.c_so_pas.TabIndex = 97
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label68.Location = New System.Drawing.Point(55, 42)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(46, 14)
        Me.Label68.TabIndex = 68
        Me.Label68.Text = "passo ="
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label63.Location = New System.Drawing.Point(26, 14)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(54, 14)
        Me.Label63.TabIndex = 104
        Me.Label63.Text = "diametro :"
        '
        'p_svPr2
        '
        Me.p_svPr2.BackColor = System.Drawing.Color.Transparent
        Me.p_svPr2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.p_svPr2.Controls.Add(Me.pb_svNO)
        Me.p_svPr2.Controls.Add(Me.pb_svOK)
        Me.p_svPr2.Controls.Add(Me.Label74)
        Me.p_svPr2.Controls.Add(Me.c_sv_Asv)
        Me.p_svPr2.Controls.Add(Me.lb_sv_asv)
        Me.p_svPr2.Controls.Add(Me.Label72)
        Me.p_svPr2.Controls.Add(Me.c_sv_diam)
        Me.p_svPr2.Controls.Add(Me.Label73)
        Me.p_svPr2.Controls.Add(Me.c_sv_pas)
        Me.p_svPr2.Controls.Add(Me.Label75)
        Me.p_svPr2.Controls.Add(Me.Label70)
        Me.p_svPr2.Location = New System.Drawing.Point(374, 429)
        Me.p_svPr2.Name = "p_svPr2"
        Me.p_svPr2.Size = New System.Drawing.Size(176, 97)
        Me.p_svPr2.TabIndex = 94
        '
        'pb_svNO
        '
        Me.pb_svNO.BackColor = System.Drawing.Color.Transparent
        Me.pb_svNO.Image = CType(resources.GetObject("pb_svNO.Image"), System.Drawing.Image)
        Me.pb_svNO.Location = New System.Drawing.Point(1, 35)
        Me.pb_svNO.Name = "pb_svNO"
        Me.pb_svNO.Size = New System.Drawing.Size(24, 24)
        Me.pb_svNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_svNO.TabIndex = 115
        Me.pb_svNO.TabStop = False
        Me.pb_svNO.Visible = False
        '
        'pb_svOK
        '
        Me.pb_svOK.BackColor = System.Drawing.Color.Transparent
        Me.pb_svOK.Image = CType(resources.GetObject("pb_svOK.Image"), System.Drawing.Image)
        Me.pb_svOK.Location = New System.Drawing.Point(1, 35)
        Me.pb_svOK.Name = "pb_svOK"
        Me.pb_svOK.Size = New System.Drawing.Size(24, 24)
        Me.pb_svOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_svOK.TabIndex = 114
        Me.pb_svOK.TabStop = False
        Me.pb_svOK.Visible = False
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label74.Location = New System.Drawing.Point(76, 12)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(16, 16)
        Me.Label74.TabIndex = 108
        Me.Label74.Text = "f"
        '
        'c_sv_Asv
        '
        Me.c_sv_Asv.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_sv_Asv.Location = New System.Drawing.Point(103, 67)
        Me.c_sv_Asv.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_sv_Asv.Name = "c_sv_Asv"
        Me.c_sv_Asv.NumGrandezza = New MideVan.UMisGrandezza("", CType(0, Short), CType(0, Short), 1.0R)
        Me.c_sv_Asv.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(1, Short), 2, 6, -1, CType(0, Short))
        Me.c_sv_Asv.NumReadOnly = True
        Me.c_sv_Asv.Size = New System.Drawing.Size(40, 20)
        Me.c_sv_Asv.TabIndex = 111
        '
        'lb_sv_asv
        '
        Me.lb_sv_asv.AutoSize = True
        Me.lb_sv_asv.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_sv_asv.Location = New System.Drawing.Point(16, 70)
        Me.lb_sv_asv.Name = "lb_sv_asv"
        Me.lb_sv_asv.Size = New System.Drawing.Size(85, 14)
        Me.lb_sv_asv.TabIndex = 112
        Me.lb_sv_asv.Text = "Asv (% di Ac) ="
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label72.Location = New System.Drawing.Point(142, 70)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(17, 14)
        Me.Label72.TabIndex = 110
        Me.Label72.Text = "%"
        '
        'c_sv_diam
        '
        Me.c_sv_diam.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_sv_diam.Location = New System.Drawing.Point(103, 12)
        Me.c_sv_diam.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_sv_diam.Name = "c_sv_diam"
        Me.c_sv_diam.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_sv_diam.NumIndiceUnita = 2
        Me.c_sv_diam.NumReadOnly = True
        Me.c_sv_diam.Size = New System.Drawing.Size(56, 20)
        Me.c_sv_diam.TabIndex = 109
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label73.Location = New System.Drawing.Point(87, 14)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(16, 14)
        Me.Label73.TabIndex = 107
        Me.Label73.Text = " ="
        '
        'c_sv_pas
        '
        Me.c_sv_pas.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_sv_pas.Location = New System.Drawing.Point(103, 40)
        Me.c_sv_pas.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_sv_pas.Name = "c_sv_pas"
        Me.c_sv_pas.NumGrandezza = New MideVan.UMisGrandezza("", CType(2, Short), CType(0, Short), 1.0R)
        Me.c_sv_pas.NumReadOnly = True
        Me.c_sv_pas.Size = New System.Drawing.Size(56, 20)
        Me.c_sv_pas.TabIndex = 106
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label75.Location = New System.Drawing.Point(55, 43)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(46, 14)
        Me.Label75.TabIndex = 105
        Me.Label75.Text = "passo ="
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label70.Location = New System.Drawing.Point(26, 15)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(54, 14)
        Me.Label70.TabIndex = 113
        Me.Label70.Text = "diametro :"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Blue
        Me.Label15.Location = New System.Drawing.Point(39, 42)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(115, 15)
        Me.Label15.TabIndex = 98
        Me.Label15.Text = "PARAMETRI FERRI :"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Blue
        Me.Label16.Location = New System.Drawing.Point(391, 42)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(143, 15)
        Me.Label16.TabIndex = 99
        Me.Label16.Text = "PARAMETRI PROPOSTI :"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Blue
        Me.Label17.Location = New System.Drawing.Point(219, 91)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(123, 15)
        Me.Label17.TabIndex = 100
        Me.Label17.Text = "progetta agendo su :"
        '
        'cb_stfVert
        '
        Me.cb_stfVert.Enabled = False
        Me.cb_stfVert.Location = New System.Drawing.Point(382, 423)
        Me.cb_stfVert.Name = "cb_stfVert"
        Me.cb_stfVert.Size = New System.Drawing.Size(13, 13)
        Me.cb_stfVert.TabIndex = 101
        Me.cb_stfVert.UseVisualStyleBackColor = True
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.ForeColor = System.Drawing.Color.White
        Me.Label18.Location = New System.Drawing.Point(379, 421)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(110, 17)
        Me.Label18.TabIndex = 102
        Me.Label18.Text = "   Staffe Verticali"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'btn_plinti_annulla
        '
        Me.btn_plinti_annulla.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btn_plinti_annulla.Image = CType(resources.GetObject("btn_plinti_annulla.Image"), System.Drawing.Image)
        Me.btn_plinti_annulla.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btn_plinti_annulla.Location = New System.Drawing.Point(376, 546)
        Me.btn_plinti_annulla.Name = "btn_plinti_annulla"
        Me.btn_plinti_annulla.Size = New System.Drawing.Size(83, 25)
        Me.btn_plinti_annulla.TabIndex = 103
        Me.btn_plinti_annulla.Text = "    Annulla"
        Me.btn_plinti_annulla.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(29, 563)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(179, 15)
        Me.Label19.TabIndex = 105
        Me.Label19.Text = "Salva in custom per nuovi lavori"
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.Button6.Location = New System.Drawing.Point(3, 558)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(25, 25)
        Me.Button6.TabIndex = 104
        Me.Button6.Text = "      "
        Me.ToolTip1.SetToolTip(Me.Button6, "Salva i parametri ferri sopra descritti per i nuovi lavori")
        Me.Button6.UseVisualStyleBackColor = False
        '
        'lb_attivaCheck
        '
        Me.lb_attivaCheck.AutoSize = True
        Me.lb_attivaCheck.BackColor = System.Drawing.Color.Khaki
        Me.lb_attivaCheck.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_attivaCheck.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_attivaCheck.Location = New System.Drawing.Point(218, 246)
        Me.lb_attivaCheck.Name = "lb_attivaCheck"
        Me.lb_attivaCheck.Size = New System.Drawing.Size(125, 30)
        Me.lb_attivaCheck.TabIndex = 106
        Me.lb_attivaCheck.Text = "selezionare almeno " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "un check per progettare"
        Me.lb_attivaCheck.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_attivaCheck.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Proponi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 14.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.ClientSize = New System.Drawing.Size(561, 590)
        Me.Controls.Add(Me.lb_attivaCheck)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.btn_plinti_annulla)
        Me.Controls.Add(Me.cb_stfVert)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.cb_fp_diam)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.cb_fp_num)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.Label44)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.p_svPr2)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Panel10)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.p_sv)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.lb_problemi)
        Me.Controls.Add(Me.lb_ok)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.bt_conferma)
        Me.Controls.Add(Me.bt_proponi)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Proponi"
        Me.ShowInTaskbar = False
        Me.Text = "Proponi"
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.p_sv.ResumeLayout(False)
        Me.p_sv.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.pb_fpNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_fpOK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.pb_soNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_soOK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.p_svPr2.ResumeLayout(False)
        Me.p_svPr2.PerformLayout()
        CType(Me.pb_svNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_svOK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cb_fp_diam As System.Windows.Forms.CheckBox
    Friend WithEvents cb_fp_num As System.Windows.Forms.CheckBox
    Friend WithEvents bt_conferma As System.Windows.Forms.Button
    Friend WithEvents bt_proponi As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents lb_ok As System.Windows.Forms.Label
    Friend WithEvents lb_problemi As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents c_pr_fp_AfpMax As MideVan.CtrNumero
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents c_pr_fp_AfpMin As MideVan.CtrNumero
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents c_pr_fp_intFmin As MideVan.CtrNumero
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents c_pr_fp_intFmax As MideVan.CtrNumero
    Friend WithEvents c_pr_fp_diam1 As MideVan.CtrNumero
    Friend WithEvents c_pr_fp_diam3 As MideVan.CtrNumero
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents c_pr_fp_diam2 As MideVan.CtrNumero
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents c_pr_fp_numMax As MideVan.CtrNumero
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents c_pr_fp_numMin As MideVan.CtrNumero
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents c_pr_so_AsoMin As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_pr_so_diam As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_pr_so_pasMax As MideVan.CtrNumero
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents p_sv As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_pr_sv_AsvMin As MideVan.CtrNumero
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_pr_sv_diam As MideVan.CtrNumero
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents c_pr_sv_pasMax As MideVan.CtrNumero
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents c_fp_Afp As MideVan.CtrNumero
    Friend WithEvents lb_fp_afp As System.Windows.Forms.Label
    Friend WithEvents c_fp_intF As MideVan.CtrNumero
    Friend WithEvents c_fp_diam As MideVan.CtrNumero
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents lb_fp_intf As System.Windows.Forms.Label
    Friend WithEvents c_fp_num As MideVan.CtrNumero
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents c_so_Aso As MideVan.CtrNumero
    Friend WithEvents lb_so_aso As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents c_so_diam As MideVan.CtrNumero
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents c_so_pas As MideVan.CtrNumero
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents p_svPr2 As System.Windows.Forms.Panel
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents c_sv_Asv As MideVan.CtrNumero
    Friend WithEvents lb_sv_asv As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents c_sv_diam As MideVan.CtrNumero
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents c_sv_pas As MideVan.CtrNumero
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cb_stfVert As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btn_plinti_annulla As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lb_attivaCheck As System.Windows.Forms.Label
    Friend WithEvents pb_fpOK As System.Windows.Forms.PictureBox
    Friend WithEvents pb_fpNO As System.Windows.Forms.PictureBox
    Friend WithEvents pb_soNO As System.Windows.Forms.PictureBox
    Friend WithEvents pb_soOK As System.Windows.Forms.PictureBox
    Friend WithEvents pb_svNO As System.Windows.Forms.PictureBox
    Friend WithEvents pb_svOK As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
