Partial Public Class CtrPaloQs
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrPaloQs))
    '
    'c_busdo_bp_cn
    '
    Me.c_busdo_bp_cn.Size = New System.Drawing.Size(60, 20)
    Me.c_busdo_bp_cn.TabIndex = 44
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(98, 83)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(143, 13)
    Me.Label1.TabIndex = 43
    Me.Label1.Text = "Scelta del metodo di calcolo:"
    '
    'c_busdo_mqs
    '
    Me.c_busdo_mqs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_busdo_mqs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.c_busdo_mqs.FormattingEnabled = True
    Me.c_busdo_mqs.Location = New System.Drawing.Point(98, 101)
    Me.c_busdo_mqs.Name = "c_busdo_mqs"
    Me.c_busdo_mqs.Size = New System.Drawing.Size(298, 21)
    Me.c_busdo_mqs.TabIndex = 42
    '
    'c_busdo_sem
    '
    Me.c_busdo_sem.ImageIndex = 1
    Me.c_busdo_sem.ImageList = Me.c_imlsem
    Me.c_busdo_sem.Location = New System.Drawing.Point(3, 6)
    Me.c_busdo_sem.Name = "c_busdo_sem"
    Me.c_busdo_sem.Size = New System.Drawing.Size(20, 20)
    Me.c_busdo_sem.TabIndex = 41
    '
    'c_busdo_des
    '
    Me.c_busdo_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_busdo_des.Location = New System.Drawing.Point(98, 29)
    Me.c_busdo_des.Multiline = True
    Me.c_busdo_des.Name = "c_busdo_des"
    Me.c_busdo_des.ReadOnly = True
    Me.c_busdo_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.c_busdo_des.Size = New System.Drawing.Size(298, 51)
    Me.c_busdo_des.TabIndex = 39
    '
    'c_busdo_cd
    '
    Me.c_busdo_cd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_busdo_cd.Location = New System.Drawing.Point(336, 265)
    Me.c_busdo_cd.Name = "c_busdo_cd"
    Me.c_busdo_cd.Size = New System.Drawing.Size(60, 20)
    Me.c_busdo_cd.TabIndex = 29
    '
    'c_busdo_lb0
    '
    Me.c_busdo_lb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_busdo_lb0.Location = New System.Drawing.Point(6, 257)
    Me.c_busdo_lb0.Name = "c_busdo_lb0"
    Me.c_busdo_lb0.Size = New System.Drawing.Size(321, 31)
    Me.c_busdo_lb0.TabIndex = 28
    Me.c_busdo_lb0.Text = "Incremento % del diametro del bulbo rispetto al diametro di perforazione, tra il v" & _
        "alore min e max previsto dagli Autori."
    '
    'c_busdo_gb0
    '
    Me.c_busdo_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_busdo_gb0.Controls.Add(Me.c_busdo_ti_0)
    Me.c_busdo_gb0.Controls.Add(Me.c_busdo_ti_4)
    Me.c_busdo_gb0.Controls.Add(Me.c_busdo_ti_3)
    Me.c_busdo_gb0.Location = New System.Drawing.Point(98, 128)
    Me.c_busdo_gb0.Name = "c_busdo_gb0"
    Me.c_busdo_gb0.Size = New System.Drawing.Size(298, 123)
    Me.c_busdo_gb0.TabIndex = 27
    Me.c_busdo_gb0.TabStop = False
    Me.c_busdo_gb0.Text = "Tipologia di iniezione della malta cementizia"
    '
    'c_busdo_ti_0
    '
    Me.c_busdo_ti_0.AutoSize = True
    Me.c_busdo_ti_0.Location = New System.Drawing.Point(6, 19)
    Me.c_busdo_ti_0.Name = "c_busdo_ti_0"
    Me.c_busdo_ti_0.Size = New System.Drawing.Size(192, 17)
    Me.c_busdo_ti_0.TabIndex = 2
    Me.c_busdo_ti_0.TabStop = True
    Me.c_busdo_ti_0.Text = "IRS o IGU, secondo i tratti del palo."
    Me.c_busdo_ti_0.UseVisualStyleBackColor = True
    '
    'c_busdo_ti_4
    '
    Me.c_busdo_ti_4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_busdo_ti_4.Location = New System.Drawing.Point(6, 82)
    Me.c_busdo_ti_4.Name = "c_busdo_ti_4"
    Me.c_busdo_ti_4.Size = New System.Drawing.Size(286, 36)
    Me.c_busdo_ti_4.TabIndex = 1
    Me.c_busdo_ti_4.TabStop = True
    Me.c_busdo_ti_4.Text = "IRS - Iniezioni ripetute e selettive ad alta pressione (20 atm e oltre), per l'int" & _
        "era lunghezza del palo."
    Me.c_busdo_ti_4.UseVisualStyleBackColor = True
    '
    'c_busdo_ti_3
    '
    Me.c_busdo_ti_3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_busdo_ti_3.Location = New System.Drawing.Point(6, 41)
    Me.c_busdo_ti_3.Name = "c_busdo_ti_3"
    Me.c_busdo_ti_3.Size = New System.Drawing.Size(286, 36)
    Me.c_busdo_ti_3.TabIndex = 0
    Me.c_busdo_ti_3.TabStop = True
    Me.c_busdo_ti_3.Text = "IGU - Iniezione globale unica, in pressione (>= 10 atm) per l'intera lunghezza de" & _
        "l palo."
    Me.c_busdo_ti_3.UseVisualStyleBackColor = True
    '
    'c_busdo_coe
    '
    Me.c_busdo_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_busdo_coe.DecimalPlaces = 2
    Me.c_busdo_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.c_busdo_coe.Location = New System.Drawing.Point(336, 6)
    Me.c_busdo_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
    Me.c_busdo_coe.Name = "c_busdo_coe"
    Me.c_busdo_coe.Size = New System.Drawing.Size(60, 20)
    Me.c_busdo_coe.TabIndex = 26
    Me.c_tip.SetToolTip(Me.c_busdo_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
        "con questo metodo, nel caso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
        "di più medoti di calcolo.")
    Me.c_busdo_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
    '
    'c_busdo_img
    '
    Me.c_busdo_img.Image = CType(resources.GetObject("c_busdo_img.Image"), System.Drawing.Image)
    Me.c_busdo_img.Location = New System.Drawing.Point(6, 29)
    Me.c_busdo_img.Name = "c_busdo_img"
    Me.c_busdo_img.Size = New System.Drawing.Size(86, 222)
    Me.c_busdo_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
    Me.c_busdo_img.TabIndex = 17
    Me.c_busdo_img.TabStop = False
    '
    'c_busdo_tit
    '
    Me.c_busdo_tit.AutoSize = True
    Me.c_busdo_tit.Location = New System.Drawing.Point(29, 6)
    Me.c_busdo_tit.Name = "c_busdo_tit"
    Me.c_busdo_tit.Size = New System.Drawing.Size(198, 17)
    Me.c_busdo_tit.TabIndex = 15
    Me.c_busdo_tit.Text = "Metodo di Bustamante e Doix (1985)"
    Me.c_tip.SetToolTip(Me.c_busdo_tit, "Attiva o disattiva questo metodo di calcolo")
    Me.c_busdo_tit.UseVisualStyleBackColor = True
    '
    'c_tab_asgit
    '
    Me.c_tab_asgit.Controls.Add(Me.c_asgit_sem)
    Me.c_tab_asgit.Controls.Add(Me.c_asgit_gb0)
    Me.c_tab_asgit.Controls.Add(Me.c_asgit_gb1)
    Me.c_tab_asgit.Controls.Add(Me.c_asgit_gb2)
    Me.c_tab_asgit.Controls.Add(Me.c_asgit_lb0)
    Me.c_tab_asgit.Controls.Add(Me.c_asgit_mqs)
    Me.c_tab_asgit.Controls.Add(Me.c_asgit_des)
    Me.c_tab_asgit.Controls.Add(Me.c_asgit_coe)
    Me.c_tab_asgit.Controls.Add(Me.c_asgit_tit)
    Me.c_tab_asgit.ImageIndex = 1
    Me.c_tab_asgit.Location = New System.Drawing.Point(4, 61)
    Me.c_tab_asgit.Name = "c_tab_asgit"
    Me.c_tab_asgit.Size = New System.Drawing.Size(402, 350)
    Me.c_tab_asgit.TabIndex = 11
    Me.c_tab_asgit.Tag = "12"
    Me.c_tab_asgit.Text = "AGI"
    Me.c_tab_asgit.UseVisualStyleBackColor = True
    '
    'c_asgit_sem
    '
    Me.c_asgit_sem.ImageIndex = 1
    Me.c_asgit_sem.ImageList = Me.c_imlsem
    Me.c_asgit_sem.Location = New System.Drawing.Point(3, 6)
    Me.c_asgit_sem.Name = "c_asgit_sem"
    Me.c_asgit_sem.Size = New System.Drawing.Size(20, 20)
    Me.c_asgit_sem.TabIndex = 43
    '
    'c_asgit_gb0
    '
    Me.c_asgit_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_asgit_gb0.Controls.Add(Me.c_asgit_ckn)
    Me.c_asgit_gb0.Controls.Add(Me.c_asgit_lb1)
    Me.c_asgit_gb0.Location = New System.Drawing.Point(6, 113)
    Me.c_asgit_gb0.Name = "c_asgit_gb0"
    Me.c_asgit_gb0.Size = New System.Drawing.Size(389, 47)
    Me.c_asgit_gb0.TabIndex = 42
    Me.c_asgit_gb0.TabStop = False
    Me.c_asgit_gb0.Text = "Metodo di calcolo del coefficiente di spinta k (terreni non coesivi)"
    '
    'c_asgit_ckn
    '
    Me.c_asgit_ckn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_asgit_ckn.Location = New System.Drawing.Point(323, 21)
    Me.c_asgit_ckn.Name = "c_asgit_ckn"
    Me.c_asgit_ckn.Size = New System.Drawing.Size(60, 20)
    Me.c_asgit_ckn.TabIndex = 23
    '
    'c_asgit_lb1
    '
    Me.c_asgit_lb1.AutoSize = True
    Me.c_asgit_lb1.Location = New System.Drawing.Point(6, 23)
    Me.c_asgit_lb1.Name = "c_asgit_lb1"
    Me.c_asgit_lb1.Size = New System.Drawing.Size(166, 13)
    Me.c_asgit_lb1.TabIndex = 22
    Me.c_asgit_lb1.Text = "Percentuale di attrito palo-terreno:"
    '
    'c_asgit_gb1
    '
    Me.c_asgit_gb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_asgit_gb1.Controls.Add(Me.c_asgit_lqn)
    Me.c_asgit_gb1.Controls.Add(Me.c_asgit_qsc_0)
    Me.c_asgit_gb1.Controls.Add(Me.c_asgit_qsc_1)
    Me.c_asgit_gb1.Location = New System.Drawing.Point(6, 166)
    Me.c_asgit_gb1.Name = "c_asgit_gb1"
    Me.c_asgit_gb1.Size = New System.Drawing.Size(389, 68)
    Me.c_asgit_gb1.TabIndex = 41
    Me.c_asgit_gb1.TabStop = False
    Me.c_asgit_gb1.Text = "Metodo di calcolo dell'adesione-attrito (terreni coesivi)"
    '
    'c_asgit_lqn
    '
    Me.c_asgit_lqn.AutoSize = True
    Me.c_asgit_lqn.Location = New System.Drawing.Point(6, 42)
    Me.c_asgit_lqn.Name = "c_asgit_lqn"
    Me.c_asgit_lqn.Size = New System.Drawing.Size(343, 17)
    Me.c_asgit_lqn.TabIndex = 44
    Me.c_asgit_lqn.Text = "Limita l'attrito laterale ai valori max consigliati (solo per tensioni totali)"
    Me.c_asgit_lqn.UseVisualStyleBackColor = True
    '
    'c_asgit_qsc_0
    '
    Me.c_asgit_qsc_0.AutoSize = True
    Me.c_asgit_qsc_0.Location = New System.Drawing.Point(6, 19)
    Me.c_asgit_qsc_0.Name = "c_asgit_qsc_0"
    Me.c_asgit_qsc_0.Size = New System.Drawing.Size(138, 17)
    Me.c_asgit_qsc_0.TabIndex = 1
    Me.c_asgit_qsc_0.TabStop = True
    Me.c_asgit_qsc_0.Text = "Calcolo in tensioni totali."
    Me.c_asgit_qsc_0.UseVisualStyleBackColor = True
    '
    'c_asgit_qsc_1
    '
    Me.c_asgit_qsc_1.AutoSize = True
    Me.c_asgit_qsc_1.Location = New System.Drawing.Point(178, 19)
    Me.c_asgit_qsc_1.Name = "c_asgit_qsc_1"
    Me.c_asgit_qsc_1.Size = New System.Drawing.Size(150, 17)
    Me.c_asgit_qsc_1.TabIndex = 0
    Me.c_asgit_qsc_1.TabStop = True
    Me.c_asgit_qsc_1.Text = "Calcolo in tensioni efficaci."
    Me.c_asgit_qsc_1.UseVisualStyleBackColor = True
    '
    'c_asgit_gb2
    '
    Me.c_asgit_gb2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_asgit_gb2.Controls.Add(Me.c_asgit_zc_1_zc)
    Me.c_asgit_gb2.Controls.Add(Me.c_asgit_zc_0)
    Me.c_asgit_gb2.Controls.Add(Me.c_asgit_zc_1)
    Me.c_asgit_gb2.Location = New System.Drawing.Point(6, 240)
    Me.c_asgit_gb2.Name = "c_asgit_gb2"
    Me.c_asgit_gb2.Size = New System.Drawing.Size(389, 70)
    Me.c_asgit_gb2.TabIndex = 40
    Me.c_asgit_gb2.TabStop = False
    Me.c_asgit_gb2.Text = "Metodo di calcolo della profondità critica Zc (solo per tensioni efficaci)"
    '
    'c_asgit_zc_1_zc
    '
    Me.c_asgit_zc_1_zc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_asgit_zc_1_zc.DecimalPlaces = 1
    Me.c_asgit_zc_1_zc.Location = New System.Drawing.Point(323, 42)
    Me.c_asgit_zc_1_zc.Name = "c_asgit_zc_1_zc"
    Me.c_asgit_zc_1_zc.Size = New System.Drawing.Size(60, 20)
    Me.c_asgit_zc_1_zc.TabIndex = 9
    Me.c_asgit_zc_1_zc.Value = New Decimal(New Integer() {10, 0, 0, 0})
    '
    'c_asgit_zc_0
    '
    Me.c_asgit_zc_0.AutoSize = True
    Me.c_asgit_zc_0.Location = New System.Drawing.Point(6, 19)
    Me.c_asgit_zc_0.Name = "c_asgit_zc_0"
    Me.c_asgit_zc_0.Size = New System.Drawing.Size(270, 17)
    Me.c_asgit_zc_0.TabIndex = 1
    Me.c_asgit_zc_0.TabStop = True
    Me.c_asgit_zc_0.Text = "Non considerare l'esistenza di una profondità critica."
    Me.c_asgit_zc_0.UseVisualStyleBackColor = True
    '
    'c_asgit_zc_1
    '
    Me.c_asgit_zc_1.AutoSize = True
    Me.c_asgit_zc_1.Location = New System.Drawing.Point(6, 42)
    Me.c_asgit_zc_1.Name = "c_asgit_zc_1"
    Me.c_asgit_zc_1.Size = New System.Drawing.Size(171, 17)
    Me.c_asgit_zc_1.TabIndex = 0
    Me.c_asgit_zc_1.TabStop = True
    Me.c_asgit_zc_1.Text = "Utilizza il rapporto Zc/diametro:"
    Me.c_asgit_zc_1.UseVisualStyleBackColor = True
    '
    'c_asgit_lb0
    '
    Me.c_asgit_lb0.AutoSize = True
    Me.c_asgit_lb0.Location = New System.Drawing.Point(3, 89)
    Me.c_asgit_lb0.Name = "c_asgit_lb0"
    Me.c_asgit_lb0.Size = New System.Drawing.Size(143, 13)
    Me.c_asgit_lb0.TabIndex = 39
    Me.c_asgit_lb0.Text = "Scelta del metodo di calcolo:"
    '
    'c_asgit_mqs
    '
    Me.c_asgit_mqs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_asgit_mqs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.c_asgit_mqs.FormattingEnabled = True
    Me.c_asgit_mqs.Location = New System.Drawing.Point(152, 86)
    Me.c_asgit_mqs.Name = "c_asgit_mqs"
    Me.c_asgit_mqs.Size = New System.Drawing.Size(243, 21)
    Me.c_asgit_mqs.TabIndex = 38
    '
    'c_asgit_des
    '
    Me.c_asgit_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_asgit_des.Location = New System.Drawing.Point(6, 29)
    Me.c_asgit_des.Multiline = True
    Me.c_asgit_des.Name = "c_asgit_des"
    Me.c_asgit_des.ReadOnly = True
    Me.c_asgit_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.c_asgit_des.Size = New System.Drawing.Size(389, 51)
    Me.c_asgit_des.TabIndex = 37
    '
    'c_asgit_coe
    '
    Me.c_asgit_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_asgit_coe.DecimalPlaces = 2
    Me.c_asgit_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.c_asgit_coe.Location = New System.Drawing.Point(335, 6)
    Me.c_asgit_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
    Me.c_asgit_coe.Name = "c_asgit_coe"
    Me.c_asgit_coe.Size = New System.Drawing.Size(60, 20)
    Me.c_asgit_coe.TabIndex = 36
    Me.c_tip.SetToolTip(Me.c_asgit_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
        "con questo metodo, nel caso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
        "di più medoti di calcolo.")
    Me.c_asgit_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
    '
    'c_asgit_tit
    '
    Me.c_asgit_tit.AutoSize = True
    Me.c_asgit_tit.Location = New System.Drawing.Point(29, 6)
    Me.c_asgit_tit.Name = "c_asgit_tit"
    Me.c_asgit_tit.Size = New System.Drawing.Size(165, 17)
    Me.c_asgit_tit.TabIndex = 35
    Me.c_asgit_tit.Text = "Raccomandazioni AGI (1984)"
    Me.c_tip.SetToolTip(Me.c_asgit_tit, "Attiva o disattiva questo metodo di calcolo")
    Me.c_asgit_tit.UseVisualStyleBackColor = True
    '
    'c_tab_rocci
    '
    Me.c_tab_rocci.Controls.Add(Me.c_rocci_sem)
    Me.c_tab_rocci.Controls.Add(Me.c_rocci_gb0)
    Me.c_tab_rocci.Controls.Add(Me.c_rocci_gb1)
    Me.c_tab_rocci.Controls.Add(Me.c_rocci_des)
    Me.c_tab_rocci.Controls.Add(Me.c_rocci_coe)
    Me.c_tab_rocci.Controls.Add(Me.c_rocci_tit)
    Me.c_tab_rocci.ImageIndex = 1
    Me.c_tab_rocci.Location = New System.Drawing.Point(4, 61)
    Me.c_tab_rocci.Name = "c_tab_rocci"
    Me.c_tab_rocci.Size = New System.Drawing.Size(402, 350)
    Me.c_tab_rocci.TabIndex = 12
    Me.c_tab_rocci.Tag = "13"
    Me.c_tab_rocci.Text = "Roccia"
    Me.c_tab_rocci.UseVisualStyleBackColor = True
    '
    'c_rocci_sem
    '
    Me.c_rocci_sem.ImageIndex = 1
    Me.c_rocci_sem.ImageList = Me.c_imlsem
    Me.c_rocci_sem.Location = New System.Drawing.Point(3, 6)
    Me.c_rocci_sem.Name = "c_rocci_sem"
    Me.c_rocci_sem.Size = New System.Drawing.Size(20, 20)
    Me.c_rocci_sem.TabIndex = 44
    '
    'c_rocci_gb0
    '
    Me.c_rocci_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_gb0.Controls.Add(Me.c_rocci_mfm_1)
    Me.c_rocci_gb0.Controls.Add(Me.c_rocci_mfm_0)
    Me.c_rocci_gb0.Controls.Add(Me.c_rocci_mfm_1_coe)
    Me.c_rocci_gb0.Controls.Add(Me.c_rocci_rfq)
    Me.c_rocci_gb0.Controls.Add(Me.c_rocci_lb0)
    Me.c_rocci_gb0.Controls.Add(Me.c_rocci_mfm_1_fcd)
    Me.c_rocci_gb0.Location = New System.Drawing.Point(6, 86)
    Me.c_rocci_gb0.Name = "c_rocci_gb0"
    Me.c_rocci_gb0.Size = New System.Drawing.Size(389, 94)
    Me.c_rocci_gb0.TabIndex = 42
    Me.c_rocci_gb0.TabStop = False
    Me.c_rocci_gb0.Text = "Attrito laterale per roccia intatta o debolmente fratturata"
    '
    'c_rocci_mfm_1
    '
    Me.c_rocci_mfm_1.AutoSize = True
    Me.c_rocci_mfm_1.Location = New System.Drawing.Point(9, 69)
    Me.c_rocci_mfm_1.Name = "c_rocci_mfm_1"
    Me.c_rocci_mfm_1.Size = New System.Drawing.Size(153, 17)
    Me.c_rocci_mfm_1.TabIndex = 26
    Me.c_rocci_mfm_1.TabStop = True
    Me.c_rocci_mfm_1.Text = "Considera resistenza malta:"
    Me.c_rocci_mfm_1.UseVisualStyleBackColor = True
    '
    'c_rocci_mfm_0
    '
    Me.c_rocci_mfm_0.AutoSize = True
    Me.c_rocci_mfm_0.Location = New System.Drawing.Point(9, 46)
    Me.c_rocci_mfm_0.Name = "c_rocci_mfm_0"
    Me.c_rocci_mfm_0.Size = New System.Drawing.Size(356, 17)
    Me.c_rocci_mfm_0.TabIndex = 25
    Me.c_rocci_mfm_0.TabStop = True
    Me.c_rocci_mfm_0.Text = "Trascura la presenza di malta tra palo e roccia, con resistenza max fcd"
    Me.c_rocci_mfm_0.UseVisualStyleBackColor = True
    '
    'c_rocci_mfm_1_coe
    '
    Me.c_rocci_mfm_1_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_mfm_1_coe.DecimalPlaces = 3
    Me.c_rocci_mfm_1_coe.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
    Me.c_rocci_mfm_1_coe.Location = New System.Drawing.Point(217, 68)
    Me.c_rocci_mfm_1_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
    Me.c_rocci_mfm_1_coe.Name = "c_rocci_mfm_1_coe"
    Me.c_rocci_mfm_1_coe.Size = New System.Drawing.Size(60, 20)
    Me.c_rocci_mfm_1_coe.TabIndex = 24
    Me.c_rocci_mfm_1_coe.Value = New Decimal(New Integer() {5, 0, 0, 131072})
    '
    'c_rocci_rfq
    '
    Me.c_rocci_rfq.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_rfq.DecimalPlaces = 3
    Me.c_rocci_rfq.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
    Me.c_rocci_rfq.Location = New System.Drawing.Point(323, 20)
    Me.c_rocci_rfq.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
    Me.c_rocci_rfq.Name = "c_rocci_rfq"
    Me.c_rocci_rfq.Size = New System.Drawing.Size(60, 20)
    Me.c_rocci_rfq.TabIndex = 22
    Me.c_rocci_rfq.Value = New Decimal(New Integer() {5, 0, 0, 131072})
    '
    'c_rocci_lb0
    '
    Me.c_rocci_lb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_lb0.Location = New System.Drawing.Point(6, 16)
    Me.c_rocci_lb0.Name = "c_rocci_lb0"
    Me.c_rocci_lb0.Size = New System.Drawing.Size(311, 32)
    Me.c_rocci_lb0.TabIndex = 21
    Me.c_rocci_lb0.Text = "Rapporto tra attrito laterale fs e resistenza a compressione monoassiale della roc" & _
        "cia qu"
    '
    'c_rocci_mfm_1_fcd
    '
    Me.c_rocci_mfm_1_fcd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_mfm_1_fcd.Location = New System.Drawing.Point(283, 68)
    Me.c_rocci_mfm_1_fcd.Name = "c_rocci_mfm_1_fcd"
    Me.c_rocci_mfm_1_fcd.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Forza, MideVan.UMis.TipoDimensione.Nessuno, 1R)
    Me.c_rocci_mfm_1_fcd.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
    Me.c_rocci_mfm_1_fcd.Size = New System.Drawing.Size(100, 20)
    Me.c_rocci_mfm_1_fcd.TabIndex = 20
    '
    'c_rocci_gb1
    '
    Me.c_rocci_gb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_gb1.Controls.Add(Me.c_rocci_mrf_0)
    Me.c_rocci_gb1.Controls.Add(Me.c_rocci_mrf_1_fs)
    Me.c_rocci_gb1.Controls.Add(Me.c_rocci_mrf_2_coe)
    Me.c_rocci_gb1.Controls.Add(Me.c_rocci_mrf_2)
    Me.c_rocci_gb1.Controls.Add(Me.c_rocci_mrf_1)
    Me.c_rocci_gb1.Location = New System.Drawing.Point(6, 186)
    Me.c_rocci_gb1.Name = "c_rocci_gb1"
    Me.c_rocci_gb1.Size = New System.Drawing.Size(389, 103)
    Me.c_rocci_gb1.TabIndex = 41
    Me.c_rocci_gb1.TabStop = False
    Me.c_rocci_gb1.Text = "Attrito laterale per roccia notevolmente fratturata"
    '
    'c_rocci_mrf_0
    '
    Me.c_rocci_mrf_0.AutoSize = True
    Me.c_rocci_mrf_0.Location = New System.Drawing.Point(6, 19)
    Me.c_rocci_mrf_0.Name = "c_rocci_mrf_0"
    Me.c_rocci_mrf_0.Size = New System.Drawing.Size(320, 17)
    Me.c_rocci_mrf_0.TabIndex = 21
    Me.c_rocci_mrf_0.TabStop = True
    Me.c_rocci_mrf_0.Text = "Procedi come nel caso di roccia intatta o debolmente fratturata"
    Me.c_rocci_mrf_0.UseVisualStyleBackColor = True
    '
    'c_rocci_mrf_1_fs
    '
    Me.c_rocci_mrf_1_fs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_mrf_1_fs.Location = New System.Drawing.Point(283, 43)
    Me.c_rocci_mrf_1_fs.Name = "c_rocci_mrf_1_fs"
    Me.c_rocci_mrf_1_fs.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Forza, MideVan.UMis.TipoDimensione.Nessuno, 1R)
    Me.c_rocci_mrf_1_fs.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
    Me.c_rocci_mrf_1_fs.Size = New System.Drawing.Size(100, 20)
    Me.c_rocci_mrf_1_fs.TabIndex = 20
    '
    'c_rocci_mrf_2_coe
    '
    Me.c_rocci_mrf_2_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_mrf_2_coe.Location = New System.Drawing.Point(323, 73)
    Me.c_rocci_mrf_2_coe.Name = "c_rocci_mrf_2_coe"
    Me.c_rocci_mrf_2_coe.Size = New System.Drawing.Size(60, 20)
    Me.c_rocci_mrf_2_coe.TabIndex = 10
    Me.c_rocci_mrf_2_coe.Value = New Decimal(New Integer() {50, 0, 0, 0})
    '
    'c_rocci_mrf_2
    '
    Me.c_rocci_mrf_2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_mrf_2.Location = New System.Drawing.Point(6, 65)
    Me.c_rocci_mrf_2.Name = "c_rocci_mrf_2"
    Me.c_rocci_mrf_2.Size = New System.Drawing.Size(311, 33)
    Me.c_rocci_mrf_2.TabIndex = 1
    Me.c_rocci_mrf_2.TabStop = True
    Me.c_rocci_mrf_2.Text = "Utilizza un valore nell'intervallo comunemente adottato, con la seguente percentua" & _
        "le tra min e max:"
    Me.c_rocci_mrf_2.UseVisualStyleBackColor = True
    '
    'c_rocci_mrf_1
    '
    Me.c_rocci_mrf_1.AutoSize = True
    Me.c_rocci_mrf_1.Location = New System.Drawing.Point(6, 42)
    Me.c_rocci_mrf_1.Name = "c_rocci_mrf_1"
    Me.c_rocci_mrf_1.Size = New System.Drawing.Size(235, 17)
    Me.c_rocci_mrf_1.TabIndex = 0
    Me.c_rocci_mrf_1.TabStop = True
    Me.c_rocci_mrf_1.Text = "Utilizza il seguente valore di attrito laterale fs:"
    Me.c_rocci_mrf_1.UseVisualStyleBackColor = True
    '
    'c_rocci_des
    '
    Me.c_rocci_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_des.Location = New System.Drawing.Point(6, 29)
    Me.c_rocci_des.Multiline = True
    Me.c_rocci_des.Name = "c_rocci_des"
    Me.c_rocci_des.ReadOnly = True
    Me.c_rocci_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.c_rocci_des.Size = New System.Drawing.Size(389, 51)
    Me.c_rocci_des.TabIndex = 40
    '
    'c_rocci_coe
    '
    Me.c_rocci_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_rocci_coe.DecimalPlaces = 2
    Me.c_rocci_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.c_rocci_coe.Location = New System.Drawing.Point(335, 6)
    Me.c_rocci_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
    Me.c_rocci_coe.Name = "c_rocci_coe"
    Me.c_rocci_coe.Size = New System.Drawing.Size(60, 20)
    Me.c_rocci_coe.TabIndex = 39
    Me.c_tip.SetToolTip(Me.c_rocci_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
        "con questo metodo, nel caso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & _
        "di più medoti di calcolo.")
    Me.c_rocci_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
    '
    'c_rocci_tit
    '
    Me.c_rocci_tit.AutoSize = True
    Me.c_rocci_tit.Location = New System.Drawing.Point(29, 6)
    Me.c_rocci_tit.Name = "c_rocci_tit"
    Me.c_rocci_tit.Size = New System.Drawing.Size(142, 17)
    Me.c_rocci_tit.TabIndex = 38
    Me.c_rocci_tit.Text = "Metodo per pali in roccia"
    Me.c_tip.SetToolTip(Me.c_rocci_tit, "Attiva o disattiva questo metodo di calcolo")
    Me.c_rocci_tit.UseVisualStyleBackColor = True
    '
    'c_tab_avvit
    '
    Me.c_tab_avvit.Controls.Add(Me.c_avvit_gb1)
    Me.c_tab_avvit.Controls.Add(Me.c_avvit_gb0)
    Me.c_tab_avvit.Controls.Add(Me.c_avvit_sem)
    Me.c_tab_avvit.Controls.Add(Me.c_avvit_gb2)
    Me.c_tab_avvit.Controls.Add(Me.c_avvit_lb0)
    Me.c_tab_avvit.Controls.Add(Me.c_avvit_mqs)
    Me.c_tab_avvit.Controls.Add(Me.c_avvit_des)
    Me.c_tab_avvit.Controls.Add(Me.c_avvit_coe)
    Me.c_tab_avvit.Controls.Add(Me.c_avvit_tit)
    Me.c_tab_avvit.ImageIndex = 1
    Me.c_tab_avvit.Location = New System.Drawing.Point(4, 61)
    Me.c_tab_avvit.Name = "c_tab_avvit"
    Me.c_tab_avvit.Size = New System.Drawing.Size(402, 350)
    Me.c_tab_avvit.TabIndex = 13
    Me.c_tab_avvit.Tag = "14"
    Me.c_tab_avvit.Text = "Avvitato"
    Me.c_tab_avvit.UseVisualStyleBackColor = True
    '
    'c_avvit_gb1
    '
    Me.c_avvit_gb1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_avvit_gb1.Controls.Add(Me.c_avvit_tlp1)
    Me.c_avvit_gb1.Location = New System.Drawing.Point(6, 211)
    Me.c_avvit_gb1.Name = "c_avvit_gb1"
    Me.c_avvit_gb1.Size = New System.Drawing.Size(389, 63)
    Me.c_avvit_gb1.TabIndex = 50
    Me.c_avvit_gb1.TabStop = False
    Me.c_avvit_gb1.Text = "Metodo di calcolo dell'adesione (terreni coesivi)"
    '
    'c_avvit_tlp1
    '
    Me.c_avvit_tlp1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_avvit_tlp1.ColumnCount = 2
    Me.c_avvit_tlp1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.c_avvit_tlp1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.c_avvit_tlp1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.c_avvit_tlp1.Controls.Add(Me.c_avvit_pan5, 1, 1)
    Me.c_avvit_tlp1.Controls.Add(Me.c_avvit_pan4, 0, 1)
    Me.c_avvit_tlp1.Controls.Add(Me.Label3, 1, 0)
    Me.c_avvit_tlp1.Controls.Add(Me.Label5, 0, 0)
    Me.c_avvit_tlp1.Location = New System.Drawing.Point(6, 19)
    Me.c_avvit_tlp1.Name = "c_avvit_tlp1"
    Me.c_avvit_tlp1.RowCount = 2
    Me.c_avvit_tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
    Me.c_avvit_tlp1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.c_avvit_tlp1.Size = New System.Drawing.Size(377, 40)
    Me.c_avvit_tlp1.TabIndex = 54
    '
    'c_avvit_pan5
    '
    Me.c_avvit_pan5.Controls.Add(Me.c_avvit_als_2)
    Me.c_avvit_pan5.Controls.Add(Me.c_avvit_als_0)
    Me.c_avvit_pan5.Controls.Add(Me.c_avvit_als_1_alfa)
    Me.c_avvit_pan5.Controls.Add(Me.c_avvit_als_1)
    Me.c_avvit_pan5.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_avvit_pan5.Location = New System.Drawing.Point(191, 16)
    Me.c_avvit_pan5.Name = "c_avvit_pan5"
    Me.c_avvit_pan5.Size = New System.Drawing.Size(183, 21)
    Me.c_avvit_pan5.TabIndex = 54
    '
    'c_avvit_als_2
    '
    Me.c_avvit_als_2.AutoSize = True
    Me.c_avvit_als_2.Location = New System.Drawing.Point(144, 3)
    Me.c_avvit_als_2.Name = "c_avvit_als_2"
    Me.c_avvit_als_2.Size = New System.Drawing.Size(36, 17)
    Me.c_avvit_als_2.TabIndex = 30
    Me.c_avvit_als_2.TabStop = True
    Me.c_avvit_als_2.Text = "su"
    Me.c_avvit_als_2.UseVisualStyleBackColor = True
    '
    'c_avvit_als_0
    '
    Me.c_avvit_als_0.AutoSize = True
    Me.c_avvit_als_0.Location = New System.Drawing.Point(3, 3)
    Me.c_avvit_als_0.Name = "c_avvit_als_0"
    Me.c_avvit_als_0.Size = New System.Drawing.Size(47, 17)
    Me.c_avvit_als_0.TabIndex = 28
    Me.c_avvit_als_0.TabStop = True
    Me.c_avvit_als_0.Text = "Auto"
    Me.c_avvit_als_0.UseVisualStyleBackColor = True
    '
    'c_avvit_als_1_alfa
    '
    Me.c_avvit_als_1_alfa.DecimalPlaces = 3
    Me.c_avvit_als_1_alfa.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.c_avvit_als_1_alfa.Location = New System.Drawing.Point(78, 0)
    Me.c_avvit_als_1_alfa.Name = "c_avvit_als_1_alfa"
    Me.c_avvit_als_1_alfa.Size = New System.Drawing.Size(60, 20)
    Me.c_avvit_als_1_alfa.TabIndex = 27
    '
    'c_avvit_als_1
    '
    Me.c_avvit_als_1.AutoSize = True
    Me.c_avvit_als_1.Location = New System.Drawing.Point(58, 5)
    Me.c_avvit_als_1.Name = "c_avvit_als_1"
    Me.c_avvit_als_1.Size = New System.Drawing.Size(14, 13)
    Me.c_avvit_als_1.TabIndex = 29
    Me.c_avvit_als_1.TabStop = True
    Me.c_avvit_als_1.UseVisualStyleBackColor = True
    '
    'c_avvit_pan4
    '
    Me.c_avvit_pan4.Controls.Add(Me.c_avvit_ala_2)
    Me.c_avvit_pan4.Controls.Add(Me.c_avvit_ala_0)
    Me.c_avvit_pan4.Controls.Add(Me.c_avvit_ala_1_alfa)
    Me.c_avvit_pan4.Controls.Add(Me.c_avvit_ala_1)
    Me.c_avvit_pan4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_avvit_pan4.Location = New System.Drawing.Point(3, 16)
    Me.c_avvit_pan4.Name = "c_avvit_pan4"
    Me.c_avvit_pan4.Size = New System.Drawing.Size(182, 21)
    Me.c_avvit_pan4.TabIndex = 54
    '
    'c_avvit_ala_2
    '
    Me.c_avvit_ala_2.AutoSize = True
    Me.c_avvit_ala_2.Location = New System.Drawing.Point(144, 3)
    Me.c_avvit_ala_2.Name = "c_avvit_ala_2"
    Me.c_avvit_ala_2.Size = New System.Drawing.Size(36, 17)
    Me.c_avvit_ala_2.TabIndex = 27
    Me.c_avvit_ala_2.TabStop = True
    Me.c_avvit_ala_2.Text = "su"
    Me.c_avvit_ala_2.UseVisualStyleBackColor = True
    '
    'c_avvit_ala_0
    '
    Me.c_avvit_ala_0.AutoSize = True
    Me.c_avvit_ala_0.Location = New System.Drawing.Point(3, 3)
    Me.c_avvit_ala_0.Name = "c_avvit_ala_0"
    Me.c_avvit_ala_0.Size = New System.Drawing.Size(47, 17)
    Me.c_avvit_ala_0.TabIndex = 25
    Me.c_avvit_ala_0.TabStop = True
    Me.c_avvit_ala_0.Text = "Auto"
    Me.c_avvit_ala_0.UseVisualStyleBackColor = True
    '
    'c_avvit_ala_1_alfa
    '
    Me.c_avvit_ala_1_alfa.DecimalPlaces = 3
    Me.c_avvit_ala_1_alfa.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.c_avvit_ala_1_alfa.Location = New System.Drawing.Point(78, 0)
    Me.c_avvit_ala_1_alfa.Name = "c_avvit_ala_1_alfa"
    Me.c_avvit_ala_1_alfa.Size = New System.Drawing.Size(60, 20)
    Me.c_avvit_ala_1_alfa.TabIndex = 23
    '
    'c_avvit_ala_1
    '
    Me.c_avvit_ala_1.AutoSize = True
    Me.c_avvit_ala_1.Location = New System.Drawing.Point(58, 5)
    Me.c_avvit_ala_1.Name = "c_avvit_ala_1"
    Me.c_avvit_ala_1.Size = New System.Drawing.Size(14, 13)
    Me.c_avvit_ala_1.TabIndex = 26
    Me.c_avvit_ala_1.TabStop = True
    Me.c_avvit_ala_1.UseVisualStyleBackColor = True
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(191, 0)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(42, 13)
    Me.Label3.TabIndex = 50
    Me.Label3.Text = "Spirale:"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.Location = New System.Drawing.Point(3, 0)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(101, 13)
    Me.Label5.TabIndex = 49
    Me.Label5.Text = "Asta (senza spirale):"
    '
    'c_avvit_gb0
    '
    Me.c_avvit_gb0.Controls.Add(Me.c_avvit_tlp0)
    Me.c_avvit_gb0.Location = New System.Drawing.Point(6, 113)
    Me.c_avvit_gb0.Name = "c_avvit_gb0"
    Me.c_avvit_gb0.Size = New System.Drawing.Size(389, 92)
    Me.c_avvit_gb0.TabIndex = 51
    Me.c_avvit_gb0.TabStop = False
    Me.c_avvit_gb0.Text = "Metodo di calcolo dell'attrito (terreni non coesivi)"
    '
    'c_avvit_tlp0
    '
    Me.c_avvit_tlp0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.c_avvit_tlp0.ColumnCount = 3
    Me.c_avvit_tlp0.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
    Me.c_avvit_tlp0.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.c_avvit_tlp0.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.c_avvit_tlp0.Controls.Add(Me.c_avvit_pan3, 2, 2)
    Me.c_avvit_tlp0.Controls.Add(Me.c_avvit_pan1, 2, 1)
    Me.c_avvit_tlp0.Controls.Add(Me.c_avvit_pan2, 1, 2)
    Me.c_avvit_tlp0.Controls.Add(Me.c_avvit_pan0, 1, 1)
    Me.c_avvit_tlp0.Controls.Add(Me.c_avvit_lb4, 0, 2)
    Me.c_avvit_tlp0.Controls.Add(Me.c_avvit_lb2, 2, 0)
    Me.c_avvit_tlp0.Controls.Add(Me.c_avvit_lb3, 0, 1)
    Me.c_avvit_tlp0.Controls.Add(Me.c_avvit_lb1, 1, 0)
    Me.c_avvit_tlp0.Location = New System.Drawing.Point(6, 19)
    Me.c_avvit_tlp0.Name = "c_avvit_tlp0"
    Me.c_avvit_tlp0.RowCount = 3
    Me.c_avvit_tlp0.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
    Me.c_avvit_tlp0.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.c_avvit_tlp0.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.c_avvit_tlp0.Size = New System.Drawing.Size(377, 67)
    Me.c_avvit_tlp0.TabIndex = 53
    '
    'c_avvit_pan3
    '
    Me.c_avvit_pan3.Controls.Add(Me.c_avvit_cds_0)
    Me.c_avvit_pan3.Controls.Add(Me.c_avvit_cds_1)
    Me.c_avvit_pan3.Controls.Add(Me.c_avvit_cds_1_cd)
    Me.c_avvit_pan3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_avvit_pan3.Location = New System.Drawing.Point(216, 43)
    Me.c_avvit_pan3.Name = "c_avvit_pan3"
    Me.c_avvit_pan3.Size = New System.Drawing.Size(158, 21)
    Me.c_avvit_pan3.TabIndex = 54
    '
    'c_avvit_cds_0
    '
    Me.c_avvit_cds_0.AutoSize = True
    Me.c_avvit_cds_0.Location = New System.Drawing.Point(3, 3)
    Me.c_avvit_cds_0.Name = "c_avvit_cds_0"
    Me.c_avvit_cds_0.Size = New System.Drawing.Size(47, 17)
    Me.c_avvit_cds_0.TabIndex = 31
    Me.c_avvit_cds_0.TabStop = True
    Me.c_avvit_cds_0.Text = "Auto"
    Me.c_avvit_cds_0.UseVisualStyleBackColor = True
    '
    'c_avvit_cds_1
    '
    Me.c_avvit_cds_1.AutoSize = True
    Me.c_avvit_cds_1.Location = New System.Drawing.Point(64, 5)
    Me.c_avvit_cds_1.Name = "c_avvit_cds_1"
    Me.c_avvit_cds_1.Size = New System.Drawing.Size(14, 13)
    Me.c_avvit_cds_1.TabIndex = 32
    Me.c_avvit_cds_1.TabStop = True
    Me.c_avvit_cds_1.UseVisualStyleBackColor = True
    '
    'c_avvit_cds_1_cd
    '
    Me.c_avvit_cds_1_cd.DecimalPlaces = 3
    Me.c_avvit_cds_1_cd.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.c_avvit_cds_1_cd.Location = New System.Drawing.Point(84, 1)
    Me.c_avvit_cds_1_cd.Name = "c_avvit_cds_1_cd"
    Me.c_avvit_cds_1_cd.Size = New System.Drawing.Size(60, 20)
    Me.c_avvit_cds_1_cd.TabIndex = 30
    '
    'c_avvit_pan1
    '
    Me.c_avvit_pan1.Controls.Add(Me.c_avvit_cks_0)
    Me.c_avvit_pan1.Controls.Add(Me.c_avvit_cks_1_ck)
    Me.c_avvit_pan1.Controls.Add(Me.c_avvit_cks_1)
    Me.c_avvit_pan1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_avvit_pan1.Location = New System.Drawing.Point(216, 16)
    Me.c_avvit_pan1.Name = "c_avvit_pan1"
    Me.c_avvit_pan1.Size = New System.Drawing.Size(158, 21)
    Me.c_avvit_pan1.TabIndex = 54
    '
    'c_avvit_cks_0
    '
    Me.c_avvit_cks_0.AutoSize = True
    Me.c_avvit_cks_0.Location = New System.Drawing.Point(3, 3)
    Me.c_avvit_cks_0.Name = "c_avvit_cks_0"
    Me.c_avvit_cks_0.Size = New System.Drawing.Size(47, 17)
    Me.c_avvit_cks_0.TabIndex = 28
    Me.c_avvit_cks_0.TabStop = True
    Me.c_avvit_cks_0.Text = "Auto"
    Me.c_avvit_cks_0.UseVisualStyleBackColor = True
    '
    'c_avvit_cks_1_ck
    '
    Me.c_avvit_cks_1_ck.DecimalPlaces = 3
    Me.c_avvit_cks_1_ck.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.c_avvit_cks_1_ck.Location = New System.Drawing.Point(84, 0)
    Me.c_avvit_cks_1_ck.Name = "c_avvit_cks_1_ck"
    Me.c_avvit_cks_1_ck.Size = New System.Drawing.Size(60, 20)
    Me.c_avvit_cks_1_ck.TabIndex = 27
    '
    'c_avvit_cks_1
    '
    Me.c_avvit_cks_1.AutoSize = True
    Me.c_avvit_cks_1.Location = New System.Drawing.Point(64, 5)
    Me.c_avvit_cks_1.Name = "c_avvit_cks_1"
    Me.c_avvit_cks_1.Size = New System.Drawing.Size(14, 13)
    Me.c_avvit_cks_1.TabIndex = 29
    Me.c_avvit_cks_1.TabStop = True
    Me.c_avvit_cks_1.UseVisualStyleBackColor = True
    '
    'c_avvit_pan2
    '
    Me.c_avvit_pan2.Controls.Add(Me.c_avvit_cda_0)
    Me.c_avvit_pan2.Controls.Add(Me.c_avvit_cda_1)
    Me.c_avvit_pan2.Controls.Add(Me.c_avvit_cda_1_cd)
    Me.c_avvit_pan2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_avvit_pan2.Location = New System.Drawing.Point(53, 43)
    Me.c_avvit_pan2.Name = "c_avvit_pan2"
    Me.c_avvit_pan2.Size = New System.Drawing.Size(157, 21)
    Me.c_avvit_pan2.TabIndex = 54
    '
    'c_avvit_cda_0
    '
    Me.c_avvit_cda_0.AutoSize = True
    Me.c_avvit_cda_0.Location = New System.Drawing.Point(3, 3)
    Me.c_avvit_cda_0.Name = "c_avvit_cda_0"
    Me.c_avvit_cda_0.Size = New System.Drawing.Size(47, 17)
    Me.c_avvit_cda_0.TabIndex = 28
    Me.c_avvit_cda_0.TabStop = True
    Me.c_avvit_cda_0.Text = "Auto"
    Me.c_avvit_cda_0.UseVisualStyleBackColor = True
    '
    'c_avvit_cda_1
    '
    Me.c_avvit_cda_1.AutoSize = True
    Me.c_avvit_cda_1.Location = New System.Drawing.Point(64, 5)
    Me.c_avvit_cda_1.Name = "c_avvit_cda_1"
    Me.c_avvit_cda_1.Size = New System.Drawing.Size(14, 13)
    Me.c_avvit_cda_1.TabIndex = 29
    Me.c_avvit_cda_1.TabStop = True
    Me.c_avvit_cda_1.UseVisualStyleBackColor = True
    '
    'c_avvit_cda_1_cd
    '
    Me.c_avvit_cda_1_cd.DecimalPlaces = 3
    Me.c_avvit_cda_1_cd.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.c_avvit_cda_1_cd.Location = New System.Drawing.Point(84, 1)
    Me.c_avvit_cda_1_cd.Name = "c_avvit_cda_1_cd"
    Me.c_avvit_cda_1_cd.Size = New System.Drawing.Size(60, 20)
    Me.c_avvit_cda_1_cd.TabIndex = 27
    '
    'c_avvit_pan0
    '
    Me.c_avvit_pan0.Controls.Add(Me.c_avvit_cka_0)
    Me.c_avvit_pan0.Controls.Add(Me.c_avvit_cka_1_ck)
    Me.c_avvit_pan0.Controls.Add(Me.c_avvit_cka_1)
    Me.c_avvit_pan0.Dock = System.Windows.Forms.DockStyle.Fill
    Me.c_avvit_pan0.Location = New System.Drawing.Point(53, 16)
    Me.c_avvit_pan0.Name = "c_avvit_pan0"
    Me.c_avvit_pan0.Size = New System.Drawing.Size(157, 21)
    Me.c_avvit_pan0.TabIndex = 54
    '
    'c_avvit_cka_0
    '
    Me.c_avvit_cka_0.AutoSize = True
    Me.c_avvit_cka_0.Location = New System.Drawing.Point(3, 3)
    Me.c_avvit_cka_0.Name = "c_avvit_cka_0"
    Me.c_avvit_cka_0.Size = New System.Drawing.Size(47, 17)
    Me.c_avvit_cka_0.TabIndex = 25
    Me.c_avvit_cka_0.TabStop = True
    Me.c_avvit_cka_0.Text = "Auto"
    Me.c_avvit_cka_0.UseVisualStyleBackColor = True
    '
    'c_avvit_cka_1_ck
    '
    Me.c_avvit_cka_1_ck.DecimalPlaces = 3
    Me.c_avvit_cka_1_ck.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
    Me.c_avvit_cka_1_ck.Location = New System.Drawing.Point(84, 0)
    Me.c_avvit_cka_1_ck.Name = "c_avvit_cka_1_ck"
    Me.c_avvit_cka_1_ck.Size = New System.Drawing.Size(60, 20)
    Me.c_avvit_cka_1_ck.TabIndex = 23
    '
    'c_avvit_cka_1
    '
    Me.c_avvit_cka_1.AutoSize = True
    Me.c_avvit_cka_1.Location = New System.Drawing.Point(64, 5)
    Me.c_avvit_cka_1.Name = "c_avvit_cka_1"
    Me.c_avvit_cka_1.Size = New System.Drawing.Size(14, 13)
    Me.c_avvit_cka_1.TabIndex = 26
    Me.c_avvit_cka_1.TabStop = True
    End Sub

End Class
