Partial Class CtrPaloQs
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrPaloQs))
        '
        'c_kulha_tit
        '
        Me.c_kulha_tit.AutoSize = True
        Me.c_kulha_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_kulha_tit.Name = "c_kulha_tit"
        Me.c_kulha_tit.Size = New System.Drawing.Size(147, 17)
        Me.c_kulha_tit.TabIndex = 8
        Me.c_kulha_tit.Text = "Metodo di Kulhavy (1983)"
        Me.c_tip.SetToolTip(Me.c_kulha_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_kulha_tit.UseVisualStyleBackColor = True
        '
        'c_tab_meyer
        '
        Me.c_tab_meyer.Controls.Add(Me.c_meyer_sem)
        Me.c_tab_meyer.Controls.Add(Me.c_meyer_des)
        Me.c_tab_meyer.Controls.Add(Me.c_meyer_coe)
        Me.c_tab_meyer.Controls.Add(Me.c_meyer_img)
        Me.c_tab_meyer.Controls.Add(Me.c_meyer_tit)
        Me.c_tab_meyer.ImageIndex = 1
        Me.c_tab_meyer.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_meyer.Name = "c_tab_meyer"
        Me.c_tab_meyer.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_meyer.TabIndex = 2
        Me.c_tab_meyer.Tag = "4"
        Me.c_tab_meyer.Text = "Meyerhof"
        Me.c_tab_meyer.UseVisualStyleBackColor = True
        '
        'c_meyer_sem
        '
        Me.c_meyer_sem.ImageIndex = 1
        Me.c_meyer_sem.ImageList = Me.c_imlSem
        Me.c_meyer_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_meyer_sem.Name = "c_meyer_sem"
        Me.c_meyer_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_meyer_sem.TabIndex = 38
        '
        'c_meyer_des
        '
        Me.c_meyer_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meyer_des.Location = New System.Drawing.Point(195, 29)
        Me.c_meyer_des.Multiline = True
        Me.c_meyer_des.Name = "c_meyer_des"
        Me.c_meyer_des.ReadOnly = True
        Me.c_meyer_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_meyer_des.Size = New System.Drawing.Size(201, 148)
        Me.c_meyer_des.TabIndex = 35
        '
        'c_meyer_coe
        '
        Me.c_meyer_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meyer_coe.DecimalPlaces = 2
        Me.c_meyer_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_meyer_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_meyer_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_meyer_coe.Name = "c_meyer_coe"
        Me.c_meyer_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_meyer_coe.TabIndex = 21
        Me.c_tip.SetToolTip(Me.c_meyer_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel c" & _
                "aso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_meyer_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_meyer_img
        '
        Me.c_meyer_img.Image = CType(resources.GetObject("c_meyer_img.Image"), System.Drawing.Image)
        Me.c_meyer_img.Location = New System.Drawing.Point(6, 29)
        Me.c_meyer_img.Name = "c_meyer_img"
        Me.c_meyer_img.Size = New System.Drawing.Size(183, 148)
        Me.c_meyer_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_meyer_img.TabIndex = 11
        Me.c_meyer_img.TabStop = False
        '
        'c_meyer_tit
        '
        Me.c_meyer_tit.AutoSize = True
        Me.c_meyer_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_meyer_tit.Name = "c_meyer_tit"
        Me.c_meyer_tit.Size = New System.Drawing.Size(153, 17)
        Me.c_meyer_tit.TabIndex = 9
        Me.c_meyer_tit.Text = "Metodo di Meyerhof (1976)"
        Me.c_tip.SetToolTip(Me.c_meyer_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_meyer_tit.UseVisualStyleBackColor = True
        '
        'c_tab_debee
        '
        Me.c_tab_debee.Controls.Add(Me.c_debee_sem)
        Me.c_tab_debee.Controls.Add(Me.c_debee_des)
        Me.c_tab_debee.Controls.Add(Me.c_debee_coe)
        Me.c_tab_debee.Controls.Add(Me.c_debee_img)
        Me.c_tab_debee.Controls.Add(Me.c_debee_tit)
        Me.c_tab_debee.ImageIndex = 1
        Me.c_tab_debee.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_debee.Name = "c_tab_debee"
        Me.c_tab_debee.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_debee.TabIndex = 3
        Me.c_tab_debee.Tag = "5"
        Me.c_tab_debee.Text = "De Beer"
        Me.c_tab_debee.UseVisualStyleBackColor = True
        '
        'c_debee_sem
        '
        Me.c_debee_sem.ImageIndex = 1
        Me.c_debee_sem.ImageList = Me.c_imlSem
        Me.c_debee_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_debee_sem.Name = "c_debee_sem"
        Me.c_debee_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_debee_sem.TabIndex = 39
        '
        'c_debee_des
        '
        Me.c_debee_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_debee_des.Location = New System.Drawing.Point(6, 141)
        Me.c_debee_des.Multiline = True
        Me.c_debee_des.Name = "c_debee_des"
        Me.c_debee_des.ReadOnly = True
        Me.c_debee_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_debee_des.Size = New System.Drawing.Size(390, 57)
        Me.c_debee_des.TabIndex = 35
        '
        'c_debee_coe
        '
        Me.c_debee_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_debee_coe.DecimalPlaces = 2
        Me.c_debee_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_debee_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_debee_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_debee_coe.Name = "c_debee_coe"
        Me.c_debee_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_debee_coe.TabIndex = 22
        Me.c_tip.SetToolTip(Me.c_debee_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel c" & _
                "aso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_debee_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_debee_img
        '
        Me.c_debee_img.Image = CType(resources.GetObject("c_debee_img.Image"), System.Drawing.Image)
        Me.c_debee_img.Location = New System.Drawing.Point(6, 29)
        Me.c_debee_img.Name = "c_debee_img"
        Me.c_debee_img.Size = New System.Drawing.Size(221, 106)
        Me.c_debee_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_debee_img.TabIndex = 12
        Me.c_debee_img.TabStop = False
        '
        'c_debee_tit
        '
        Me.c_debee_tit.AutoSize = True
        Me.c_debee_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_debee_tit.Name = "c_debee_tit"
        Me.c_debee_tit.Size = New System.Drawing.Size(148, 17)
        Me.c_debee_tit.TabIndex = 10
        Me.c_debee_tit.Text = "Metodo di De Beer (1985)"
        Me.c_tip.SetToolTip(Me.c_debee_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_debee_tit.UseVisualStyleBackColor = True
        '
        'c_tab_reese
        '
        Me.c_tab_reese.Controls.Add(Me.c_reese_sem)
        Me.c_tab_reese.Controls.Add(Me.c_reese_des)
        Me.c_tab_reese.Controls.Add(Me.c_reese_coe)
        Me.c_tab_reese.Controls.Add(Me.c_reese_img)
        Me.c_tab_reese.Controls.Add(Me.c_reese_tit)
        Me.c_tab_reese.ImageIndex = 1
        Me.c_tab_reese.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_reese.Name = "c_tab_reese"
        Me.c_tab_reese.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_reese.TabIndex = 4
        Me.c_tab_reese.Tag = "6"
        Me.c_tab_reese.Text = "Reese"
        Me.c_tab_reese.UseVisualStyleBackColor = True
        '
        'c_reese_sem
        '
        Me.c_reese_sem.ImageIndex = 1
        Me.c_reese_sem.ImageList = Me.c_imlSem
        Me.c_reese_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_reese_sem.Name = "c_reese_sem"
        Me.c_reese_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_reese_sem.TabIndex = 37
        '
        'c_reese_des
        '
        Me.c_reese_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_reese_des.Location = New System.Drawing.Point(6, 95)
        Me.c_reese_des.Multiline = True
        Me.c_reese_des.Name = "c_reese_des"
        Me.c_reese_des.ReadOnly = True
        Me.c_reese_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_reese_des.Size = New System.Drawing.Size(390, 57)
        Me.c_reese_des.TabIndex = 36
        '
        'c_reese_coe
        '
        Me.c_reese_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_reese_coe.DecimalPlaces = 2
        Me.c_reese_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_reese_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_reese_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_reese_coe.Name = "c_reese_coe"
        Me.c_reese_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_reese_coe.TabIndex = 23
        Me.c_tip.SetToolTip(Me.c_reese_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel c" & _
                "aso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_reese_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_reese_img
        '
        Me.c_reese_img.Image = CType(resources.GetObject("c_reese_img.Image"), System.Drawing.Image)
        Me.c_reese_img.Location = New System.Drawing.Point(6, 29)
        Me.c_reese_img.Name = "c_reese_img"
        Me.c_reese_img.Size = New System.Drawing.Size(193, 60)
        Me.c_reese_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_reese_img.TabIndex = 13
        Me.c_reese_img.TabStop = False
        '
        'c_reese_tit
        '
        Me.c_reese_tit.AutoSize = True
        Me.c_reese_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_reese_tit.Name = "c_reese_tit"
        Me.c_reese_tit.Size = New System.Drawing.Size(140, 17)
        Me.c_reese_tit.TabIndex = 11
        Me.c_reese_tit.Text = "Metodo di Reese (1976)"
        Me.c_tip.SetToolTip(Me.c_reese_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_reese_tit.UseVisualStyleBackColor = True
        '
        'c_tab_reone
        '
        Me.c_tab_reone.Controls.Add(Me.c_reone_sem)
        Me.c_tab_reone.Controls.Add(Me.c_reone_des)
        Me.c_tab_reone.Controls.Add(Me.c_reone_coe)
        Me.c_tab_reone.Controls.Add(Me.c_reone_img)
        Me.c_tab_reone.Controls.Add(Me.c_reone_tit)
        Me.c_tab_reone.ImageIndex = 1
        Me.c_tab_reone.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_reone.Name = "c_tab_reone"
        Me.c_tab_reone.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_reone.TabIndex = 5
        Me.c_tab_reone.Tag = "7"
        Me.c_tab_reone.Text = "Reese e O'Neill"
        Me.c_tab_reone.UseVisualStyleBackColor = True
        '
        'c_reone_sem
        '
        Me.c_reone_sem.ImageIndex = 1
        Me.c_reone_sem.ImageList = Me.c_imlSem
        Me.c_reone_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_reone_sem.Name = "c_reone_sem"
        Me.c_reone_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_reone_sem.TabIndex = 38
        '
        'c_reone_des
        '
        Me.c_reone_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_reone_des.Location = New System.Drawing.Point(6, 128)
        Me.c_reone_des.Multiline = True
        Me.c_reone_des.Name = "c_reone_des"
        Me.c_reone_des.ReadOnly = True
        Me.c_reone_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_reone_des.Size = New System.Drawing.Size(390, 57)
        Me.c_reone_des.TabIndex = 37
        '
        'c_reone_coe
        '
        Me.c_reone_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_reone_coe.DecimalPlaces = 2
        Me.c_reone_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_reone_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_reone_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_reone_coe.Name = "c_reone_coe"
        Me.c_reone_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_reone_coe.TabIndex = 24
        Me.c_tip.SetToolTip(Me.c_reone_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel c" & _
                "aso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_reone_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_reone_img
        '
        Me.c_reone_img.Image = CType(resources.GetObject("c_reone_img.Image"), System.Drawing.Image)
        Me.c_reone_img.Location = New System.Drawing.Point(6, 29)
        Me.c_reone_img.Name = "c_reone_img"
        Me.c_reone_img.Size = New System.Drawing.Size(240, 93)
        Me.c_reone_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_reone_img.TabIndex = 14
        Me.c_reone_img.TabStop = False
        '
        'c_reone_tit
        '
        Me.c_reone_tit.AutoSize = True
        Me.c_reone_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_reone_tit.Name = "c_reone_tit"
        Me.c_reone_tit.Size = New System.Drawing.Size(182, 17)
        Me.c_reone_tit.TabIndex = 12
        Me.c_reone_tit.Text = "Metodo di Reese e O'Neill (1989)"
        Me.c_tip.SetToolTip(Me.c_reone_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_reone_tit.UseVisualStyleBackColor = True
        '
        'c_tab_meard
        '
        Me.c_tab_meard.Controls.Add(Me.c_meard_sem)
        Me.c_tab_meard.Controls.Add(Me.c_meard_gb0)
        Me.c_tab_meard.Controls.Add(Me.c_meard_des)
        Me.c_tab_meard.Controls.Add(Me.c_meard_coe)
        Me.c_tab_meard.Controls.Add(Me.c_meard_img)
        Me.c_tab_meard.Controls.Add(Me.c_meard_tit)
        Me.c_tab_meard.ImageIndex = 1
        Me.c_tab_meard.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_meard.Name = "c_tab_meard"
        Me.c_tab_meard.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_meard.TabIndex = 10
        Me.c_tab_meard.Tag = "8"
        Me.c_tab_meard.Text = "Meardi"
        Me.c_tab_meard.UseVisualStyleBackColor = True
        '
        'c_meard_sem
        '
        Me.c_meard_sem.ImageIndex = 1
        Me.c_meard_sem.ImageList = Me.c_imlSem
        Me.c_meard_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_meard_sem.Name = "c_meard_sem"
        Me.c_meard_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_meard_sem.TabIndex = 40
        '
        'c_meard_gb0
        '
        Me.c_meard_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meard_gb0.Controls.Add(Me.c_meard_gc)
        Me.c_meard_gb0.Controls.Add(Me.c_meard_lb0)
        Me.c_meard_gb0.Controls.Add(Me.c_meard_lb1)
        Me.c_meard_gb0.Controls.Add(Me.c_meard_zm)
        Me.c_meard_gb0.Location = New System.Drawing.Point(6, 188)
        Me.c_meard_gb0.Name = "c_meard_gb0"
        Me.c_meard_gb0.Size = New System.Drawing.Size(390, 85)
        Me.c_meard_gb0.TabIndex = 39
        Me.c_meard_gb0.TabStop = False
        Me.c_meard_gb0.Text = "Opzioni di calcolo"
        '
        'c_meard_gc
        '
        Me.c_meard_gc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meard_gc.Location = New System.Drawing.Point(284, 19)
        Me.c_meard_gc.Name = "c_meard_gc"
        Me.c_meard_gc.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Forza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_meard_gc.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_meard_gc.Size = New System.Drawing.Size(100, 20)
        Me.c_meard_gc.TabIndex = 30
        '
        'c_meard_lb0
        '
        Me.c_meard_lb0.AutoSize = True
        Me.c_meard_lb0.Location = New System.Drawing.Point(6, 23)
        Me.c_meard_lb0.Name = "c_meard_lb0"
        Me.c_meard_lb0.Size = New System.Drawing.Size(115, 13)
        Me.c_meard_lb0.TabIndex = 31
        Me.c_meard_lb0.Text = "Peso di volume del cls:"
        '
        'c_meard_lb1
        '
        Me.c_meard_lb1.Location = New System.Drawing.Point(6, 47)
        Me.c_meard_lb1.Name = "c_meard_lb1"
        Me.c_meard_lb1.Size = New System.Drawing.Size(257, 29)
        Me.c_meard_lb1.TabIndex = 33
        Me.c_meard_lb1.Text = "Approfondimento oltre cui la pressione palo-terreno assume un valore asintotico co" & _
            "stante:"
        '
        'c_meard_zm
        '
        Me.c_meard_zm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meard_zm.Location = New System.Drawing.Point(284, 53)
        Me.c_meard_zm.Name = "c_meard_zm"
        Me.c_meard_zm.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Lunghezza, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_meard_zm.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_meard_zm.Size = New System.Drawing.Size(100, 20)
        Me.c_meard_zm.TabIndex = 32
        '
        'c_meard_des
        '
        Me.c_meard_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meard_des.Location = New System.Drawing.Point(6, 125)
        Me.c_meard_des.Multiline = True
        Me.c_meard_des.Name = "c_meard_des"
        Me.c_meard_des.ReadOnly = True
        Me.c_meard_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_meard_des.Size = New System.Drawing.Size(390, 57)
        Me.c_meard_des.TabIndex = 38
        '
        'c_meard_coe
        '
        Me.c_meard_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_meard_coe.DecimalPlaces = 2
        Me.c_meard_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_meard_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_meard_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_meard_coe.Name = "c_meard_coe"
        Me.c_meard_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_meard_coe.TabIndex = 27
        Me.c_tip.SetToolTip(Me.c_meard_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel c" & _
                "aso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_meard_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_meard_img
        '
        Me.c_meard_img.Image = CType(resources.GetObject("c_meard_img.Image"), System.Drawing.Image)
        Me.c_meard_img.Location = New System.Drawing.Point(6, 29)
        Me.c_meard_img.Name = "c_meard_img"
        Me.c_meard_img.Size = New System.Drawing.Size(305, 90)
        Me.c_meard_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_meard_img.TabIndex = 26
        Me.c_meard_img.TabStop = False
        '
        'c_meard_tit
        '
        Me.c_meard_tit.AutoSize = True
        Me.c_meard_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_meard_tit.Name = "c_meard_tit"
        Me.c_meard_tit.Size = New System.Drawing.Size(141, 17)
        Me.c_meard_tit.TabIndex = 25
        Me.c_meard_tit.Text = "Metodo di Meardi (1983)"
        Me.c_meard_tit.UseVisualStyleBackColor = True
        '
        'c_tab_malfa
        '
        Me.c_tab_malfa.Controls.Add(Me.TableLayoutPanel1)
        Me.c_tab_malfa.Controls.Add(Me.c_malfa_sem)
        Me.c_tab_malfa.Controls.Add(Me.c_malfa_des)
        Me.c_tab_malfa.Controls.Add(Me.c_malfa_coe)
        Me.c_tab_malfa.Controls.Add(Me.c_malfa_img)
        Me.c_tab_malfa.Controls.Add(Me.c_malfa_tit)
        Me.c_tab_malfa.ImageIndex = 1
        Me.c_tab_malfa.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_malfa.Name = "c_tab_malfa"
        Me.c_tab_malfa.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_malfa.TabIndex = 6
        Me.c_tab_malfa.Tag = "9"
        Me.c_tab_malfa.Text = "Alfa"
        Me.c_tab_malfa.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.c_malfa_gb0, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.c_malfa_gb1, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(6, 92)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 55.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(390, 255)
        Me.TableLayoutPanel1.TabIndex = 42
        '
        'c_malfa_gb0
        '
        Me.c_malfa_gb0.Controls.Add(Me.c_malfa_mi_2_a)
        Me.c_malfa_gb0.Controls.Add(Me.c_malfa_mi_2)
        Me.c_malfa_gb0.Controls.Add(Me.c_malfa_mi_0_a)
        Me.c_malfa_gb0.Controls.Add(Me.c_malfa_mi_1)
        Me.c_malfa_gb0.Controls.Add(Me.c_malfa_mi_0)
        Me.c_malfa_gb0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_malfa_gb0.Location = New System.Drawing.Point(3, 3)
        Me.c_malfa_gb0.Name = "c_malfa_gb0"
        Me.c_malfa_gb0.Size = New System.Drawing.Size(384, 108)
        Me.c_malfa_gb0.TabIndex = 16
        Me.c_malfa_gb0.TabStop = False
        Me.c_malfa_gb0.Text = "Opzioni per palo infisso"
        '
        'c_malfa_mi_2_a
        '
        Me.c_malfa_mi_2_a.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_malfa_mi_2_a.BackColor = System.Drawing.SystemColors.Window
        Me.c_malfa_mi_2_a.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_malfa_mi_2_a.Location = New System.Drawing.Point(6, 88)
        Me.c_malfa_mi_2_a.Name = "c_malfa_mi_2_a"
        Me.c_malfa_mi_2_a.Size = New System.Drawing.Size(372, 14)
        Me.c_malfa_mi_2_a.TabIndex = 21
        '
        'c_malfa_mi_2
        '
        Me.c_malfa_mi_2.AutoSize = True
        Me.c_malfa_mi_2.Location = New System.Drawing.Point(6, 65)
        Me.c_malfa_mi_2.Name = "c_malfa_mi_2"
        Me.c_malfa_mi_2.Size = New System.Drawing.Size(284, 17)
        Me.c_malfa_mi_2.TabIndex = 20
        Me.c_malfa_mi_2.TabStop = True
        Me.c_malfa_mi_2.Text = "Utilizza il valore di alfa specificato, secondo il materiale:"
        Me.c_malfa_mi_2.UseVisualStyleBackColor = True
        '
        'c_malfa_mi_0_a
        '
        Me.c_malfa_mi_0_a.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_malfa_mi_0_a.DecimalPlaces = 2
        Me.c_malfa_mi_0_a.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_malfa_mi_0_a.Location = New System.Drawing.Point(318, 16)
        Me.c_malfa_mi_0_a.Maximum = New Decimal(New Integer() {10, 0, 0, 65536})
        Me.c_malfa_mi_0_a.Name = "c_malfa_mi_0_a"
        Me.c_malfa_mi_0_a.Size = New System.Drawing.Size(60, 20)
        Me.c_malfa_mi_0_a.TabIndex = 19
        Me.c_malfa_mi_0_a.Value = New Decimal(New Integer() {3, 0, 0, 65536})
        '
        'c_malfa_mi_1
        '
        Me.c_malfa_mi_1.AutoSize = True
        Me.c_malfa_mi_1.Location = New System.Drawing.Point(6, 42)
        Me.c_malfa_mi_1.Name = "c_malfa_mi_1"
        Me.c_malfa_mi_1.Size = New System.Drawing.Size(308, 17)
        Me.c_malfa_mi_1.TabIndex = 1
        Me.c_malfa_mi_1.TabStop = True
        Me.c_malfa_mi_1.Text = "Calcola il valore di alfa secondo il metodo di Olson e Dennis."
        Me.c_malfa_mi_1.UseVisualStyleBackColor = True
        '
        'c_malfa_mi_0
        '
        Me.c_malfa_mi_0.AutoSize = True
        Me.c_malfa_mi_0.Location = New System.Drawing.Point(6, 19)
        Me.c_malfa_mi_0.Name = "c_malfa_mi_0"
        Me.c_malfa_mi_0.Size = New System.Drawing.Size(185, 17)
        Me.c_malfa_mi_0.TabIndex = 0
        Me.c_malfa_mi_0.TabStop = True
        Me.c_malfa_mi_0.Text = "Utilizza il valore di alfa specificato:"
        Me.c_malfa_mi_0.UseVisualStyleBackColor = True
        '
        'c_malfa_gb1
        '
        Me.c_malfa_gb1.Controls.Add(Me.c_malfa_mt_3_a)
        Me.c_malfa_gb1.Controls.Add(Me.c_malfa_mt_3)
        Me.c_malfa_gb1.Controls.Add(Me.c_malfa_mt_2_p)
        Me.c_malfa_gb1.Controls.Add(Me.c_malfa_mt_0_a)
        Me.c_malfa_gb1.Controls.Add(Me.c_malfa_mt_1_a)
        Me.c_malfa_gb1.Controls.Add(Me.c_malfa_mt_2)
        Me.c_malfa_gb1.Controls.Add(Me.c_malfa_mt_1)
        Me.c_malfa_gb1.Controls.Add(Me.c_malfa_mt_0)
        Me.c_malfa_gb1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_malfa_gb1.Location = New System.Drawing.Point(3, 117)
        Me.c_malfa_gb1.Name = "c_malfa_gb1"
        Me.c_malfa_gb1.Size = New System.Drawing.Size(384, 135)
        Me.c_malfa_gb1.TabIndex = 0
        Me.c_malfa_gb1.TabStop = False
        Me.c_malfa_gb1.Text = "Opzioni per palo trivellato"
        '
        'c_malfa_mt_3_a
        '
        Me.c_malfa_mt_3_a.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_malfa_mt_3_a.BackColor = System.Drawing.SystemColors.Window
        Me.c_malfa_mt_3_a.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_malfa_mt_3_a.Location = New System.Drawing.Point(6, 114)
        Me.c_malfa_mt_3_a.Name = "c_malfa_mt_3_a"
        Me.c_malfa_mt_3_a.Size = New System.Drawing.Size(372, 15)
        Me.c_malfa_mt_3_a.TabIndex = 23
        '
        'c_malfa_mt_3
        '
        Me.c_malfa_mt_3.AutoSize = True
        Me.c_malfa_mt_3.Location = New System.Drawing.Point(6, 91)
        Me.c_malfa_mt_3.Name = "c_malfa_mt_3"
        Me.c_malfa_mt_3.Size = New System.Drawing.Size(284, 17)
        Me.c_malfa_mt_3.TabIndex = 22
        Me.c_malfa_mt_3.TabStop = True
        Me.c_malfa_mt_3.Text = "Utilizza il valore di alfa specificato, secondo il materiale:"
        Me.c_malfa_mt_3.UseVisualStyleBackColor = True
        '
        'c_malfa_mt_2_p
        '
        Me.c_malfa_mt_2_p.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_malfa_mt_2_p.Location = New System.Drawing.Point(278, 65)
        Me.c_malfa_mt_2_p.Name = "c_malfa_mt_2_p"
        Me.c_malfa_mt_2_p.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Pressione, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_malfa_mt_2_p.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_malfa_mt_2_p.Size = New System.Drawing.Size(100, 20)
        Me.c_malfa_mt_2_p.TabIndex = 19
        '
        'c_malfa_mt_0_a
        '
        Me.c_malfa_mt_0_a.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_malfa_mt_0_a.DecimalPlaces = 2
        Me.c_malfa_mt_0_a.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_malfa_mt_0_a.Location = New System.Drawing.Point(318, 19)
        Me.c_malfa_mt_0_a.Maximum = New Decimal(New Integer() {10, 0, 0, 65536})
        Me.c_malfa_mt_0_a.Name = "c_malfa_mt_0_a"
        Me.c_malfa_mt_0_a.Size = New System.Drawing.Size(60, 20)
        Me.c_malfa_mt_0_a.TabIndex = 18
        Me.c_malfa_mt_0_a.Value = New Decimal(New Integer() {3, 0, 0, 65536})
        '
        'c_malfa_mt_1_a
        '
        Me.c_malfa_mt_1_a.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_malfa_mt_1_a.DecimalPlaces = 2
        Me.c_malfa_mt_1_a.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_malfa_mt_1_a.Location = New System.Drawing.Point(318, 42)
        Me.c_malfa_mt_1_a.Maximum = New Decimal(New Integer() {6, 0, 0, 65536})
        Me.c_malfa_mt_1_a.Minimum = New Decimal(New Integer() {3, 0, 0, 65536})
        Me.c_malfa_mt_1_a.Name = "c_malfa_mt_1_a"
        Me.c_malfa_mt_1_a.Size = New System.Drawing.Size(60, 20)
        Me.c_malfa_mt_1_a.TabIndex = 17
        Me.c_malfa_mt_1_a.Value = New Decimal(New Integer() {3, 0, 0, 65536})
        '
        'c_malfa_mt_2
        '
        Me.c_malfa_mt_2.AutoSize = True
        Me.c_malfa_mt_2.Location = New System.Drawing.Point(6, 65)
        Me.c_malfa_mt_2.Name = "c_malfa_mt_2"
        Me.c_malfa_mt_2.Size = New System.Drawing.Size(214, 17)
        Me.c_malfa_mt_2.TabIndex = 4
        Me.c_malfa_mt_2.TabStop = True
        Me.c_malfa_mt_2.Text = "Utilizza la correlazione di Stas e Kulhavy"
        Me.c_malfa_mt_2.UseVisualStyleBackColor = True
        '
        'c_malfa_mt_1
        '
        Me.c_malfa_mt_1.AutoSize = True
        Me.c_malfa_mt_1.Location = New System.Drawing.Point(6, 42)
        Me.c_malfa_mt_1.Name = "c_malfa_mt_1"
        Me.c_malfa_mt_1.Size = New System.Drawing.Size(167, 17)
        Me.c_malfa_mt_1.TabIndex = 3
        Me.c_malfa_mt_1.TabStop = True
        Me.c_malfa_mt_1.Text = "Valore suggerito da Skempton"
        Me.c_malfa_mt_1.UseVisualStyleBackColor = True
        '
        'c_malfa_mt_0
        '
        Me.c_malfa_mt_0.AutoSize = True
        Me.c_malfa_mt_0.Location = New System.Drawing.Point(6, 19)
        Me.c_malfa_mt_0.Name = "c_malfa_mt_0"
        Me.c_malfa_mt_0.Size = New System.Drawing.Size(185, 17)
        Me.c_malfa_mt_0.TabIndex = 2
        Me.c_malfa_mt_0.TabStop = True
        Me.c_malfa_mt_0.Text = "Utilizza il valore di alfa specificato:"
        Me.c_malfa_mt_0.UseVisualStyleBackColor = True
        '
        'c_malfa_sem
        '
        Me.c_malfa_sem.ImageIndex = 1
        Me.c_malfa_sem.ImageList = Me.c_imlSem
        Me.c_malfa_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_malfa_sem.Name = "c_malfa_sem"
        Me.c_malfa_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_malfa_sem.TabIndex = 41
        '
        'c_malfa_des
        '
        Me.c_malfa_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_malfa_des.Location = New System.Drawing.Point(178, 29)
        Me.c_malfa_des.Multiline = True
        Me.c_malfa_des.Name = "c_malfa_des"
        Me.c_malfa_des.ReadOnly = True
        Me.c_malfa_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_malfa_des.Size = New System.Drawing.Size(218, 57)
        Me.c_malfa_des.TabIndex = 38
        '
        'c_malfa_coe
        '
        Me.c_malfa_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_malfa_coe.DecimalPlaces = 2
        Me.c_malfa_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_malfa_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_malfa_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_malfa_coe.Name = "c_malfa_coe"
        Me.c_malfa_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_malfa_coe.TabIndex = 17
        Me.c_tip.SetToolTip(Me.c_malfa_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel c" & _
                "aso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_malfa_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_malfa_img
        '
        Me.c_malfa_img.Image = CType(resources.GetObject("c_malfa_img.Image"), System.Drawing.Image)
        Me.c_malfa_img.Location = New System.Drawing.Point(6, 41)
        Me.c_malfa_img.Name = "c_malfa_img"
        Me.c_malfa_img.Size = New System.Drawing.Size(166, 33)
        Me.c_malfa_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_malfa_img.TabIndex = 15
        Me.c_malfa_img.TabStop = False
        '
        'c_malfa_tit
        '
        Me.c_malfa_tit.AutoSize = True
        Me.c_malfa_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_malfa_tit.Name = "c_malfa_tit"
        Me.c_malfa_tit.Size = New System.Drawing.Size(168, 17)
        Me.c_malfa_tit.TabIndex = 13
        Me.c_malfa_tit.Text = "Metodo alfa per terreni coesivi"
        Me.c_tip.SetToolTip(Me.c_malfa_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_malfa_tit.UseVisualStyleBackColor = True
        '
        'c_tab_mbeta
        '
        Me.c_tab_mbeta.Controls.Add(Me.c_mbeta_sem)
        Me.c_tab_mbeta.Controls.Add(Me.c_mbeta_gb0)
        Me.c_tab_mbeta.Controls.Add(Me.c_mbeta_des)
        Me.c_tab_mbeta.Controls.Add(Me.c_mbeta_coe)
        Me.c_tab_mbeta.Controls.Add(Me.c_mbeta_img)
        Me.c_tab_mbeta.Controls.Add(Me.c_mbeta_tit)
        Me.c_tab_mbeta.ImageIndex = 1
        Me.c_tab_mbeta.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_mbeta.Name = "c_tab_mbeta"
        Me.c_tab_mbeta.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_mbeta.TabIndex = 7
        Me.c_tab_mbeta.Tag = "10"
        Me.c_tab_mbeta.Text = "Beta"
        Me.c_tab_mbeta.UseVisualStyleBackColor = True
        '
        'c_mbeta_sem
        '
        Me.c_mbeta_sem.ImageIndex = 1
        Me.c_mbeta_sem.ImageList = Me.c_imlSem
        Me.c_mbeta_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_mbeta_sem.Name = "c_mbeta_sem"
        Me.c_mbeta_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_mbeta_sem.TabIndex = 40
        '
        'c_mbeta_gb0
        '
        Me.c_mbeta_gb0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mbeta_gb0.Controls.Add(Me.c_mbeta_mb_0_d)
        Me.c_mbeta_gb0.Controls.Add(Me.c_mbeta_mb_0)
        Me.c_mbeta_gb0.Controls.Add(Me.c_mbeta_mb_0_k)
        Me.c_mbeta_gb0.Controls.Add(Me.c_mbeta_mb_1)
        Me.c_mbeta_gb0.Location = New System.Drawing.Point(6, 134)
        Me.c_mbeta_gb0.Name = "c_mbeta_gb0"
        Me.c_mbeta_gb0.Size = New System.Drawing.Size(390, 136)
        Me.c_mbeta_gb0.TabIndex = 39
        Me.c_mbeta_gb0.TabStop = False
        Me.c_mbeta_gb0.Text = "Opzioni di calcolo"
        '
        'c_mbeta_mb_0_d
        '
        Me.c_mbeta_mb_0_d.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mbeta_mb_0_d.Location = New System.Drawing.Point(324, 23)
        Me.c_mbeta_mb_0_d.Name = "c_mbeta_mb_0_d"
        Me.c_mbeta_mb_0_d.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.AngoloPiano, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_mbeta_mb_0_d.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_mbeta_mb_0_d.Size = New System.Drawing.Size(60, 20)
        Me.c_mbeta_mb_0_d.TabIndex = 28
        '
        'c_mbeta_mb_0
        '
        Me.c_mbeta_mb_0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mbeta_mb_0.Location = New System.Drawing.Point(6, 19)
        Me.c_mbeta_mb_0.Name = "c_mbeta_mb_0"
        Me.c_mbeta_mb_0.Size = New System.Drawing.Size(312, 52)
        Me.c_mbeta_mb_0.TabIndex = 26
        Me.c_mbeta_mb_0.TabStop = True
        Me.c_mbeta_mb_0.Text = "Utilizza i valori dell'attrito palo - terreno e del coefficiente di spinta di segu" & _
            "ito specificati:"
        Me.c_mbeta_mb_0.UseVisualStyleBackColor = True
        '
        'c_mbeta_mb_0_k
        '
        Me.c_mbeta_mb_0_k.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mbeta_mb_0_k.DecimalPlaces = 3
        Me.c_mbeta_mb_0_k.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_mbeta_mb_0_k.Location = New System.Drawing.Point(324, 49)
        Me.c_mbeta_mb_0_k.Name = "c_mbeta_mb_0_k"
        Me.c_mbeta_mb_0_k.Size = New System.Drawing.Size(60, 20)
        Me.c_mbeta_mb_0_k.TabIndex = 30
        Me.c_mbeta_mb_0_k.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_mbeta_mb_1
        '
        Me.c_mbeta_mb_1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mbeta_mb_1.Location = New System.Drawing.Point(6, 77)
        Me.c_mbeta_mb_1.Name = "c_mbeta_mb_1"
        Me.c_mbeta_mb_1.Size = New System.Drawing.Size(378, 48)
        Me.c_mbeta_mb_1.TabIndex = 27
        Me.c_mbeta_mb_1.TabStop = True
        Me.c_mbeta_mb_1.Text = "Calcola automaticamente l'angolo di attrito palo-terreno ed il coefficiente di spi" & _
            "nta, utilizzando i suggerimenti di Burland (1973), Flaate e Selnes (1977) e Flemi" & _
            "ng (1985)." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.c_mbeta_mb_1.UseVisualStyleBackColor = True
        '
        'c_mbeta_des
        '
        Me.c_mbeta_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mbeta_des.Location = New System.Drawing.Point(6, 71)
        Me.c_mbeta_des.Multiline = True
        Me.c_mbeta_des.Name = "c_mbeta_des"
        Me.c_mbeta_des.ReadOnly = True
        Me.c_mbeta_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_mbeta_des.Size = New System.Drawing.Size(390, 57)
        Me.c_mbeta_des.TabIndex = 38
        '
        'c_mbeta_coe
        '
        Me.c_mbeta_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mbeta_coe.DecimalPlaces = 2
        Me.c_mbeta_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_mbeta_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_mbeta_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_mbeta_coe.Name = "c_mbeta_coe"
        Me.c_mbeta_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_mbeta_coe.TabIndex = 25
        Me.c_tip.SetToolTip(Me.c_mbeta_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel c" & _
                "aso si utilizzi la media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_mbeta_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        '
        'c_mbeta_img
        '
        Me.c_mbeta_img.Image = CType(resources.GetObject("c_mbeta_img.Image"), System.Drawing.Image)
        Me.c_mbeta_img.Location = New System.Drawing.Point(6, 32)
        Me.c_mbeta_img.Name = "c_mbeta_img"
        Me.c_mbeta_img.Size = New System.Drawing.Size(338, 33)
        Me.c_mbeta_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_mbeta_img.TabIndex = 16
        Me.c_mbeta_img.TabStop = False
        '
        'c_mbeta_tit
        '
        Me.c_mbeta_tit.AutoSize = True
        Me.c_mbeta_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_mbeta_tit.Name = "c_mbeta_tit"
        Me.c_mbeta_tit.Size = New System.Drawing.Size(172, 17)
        Me.c_mbeta_tit.TabIndex = 14
        Me.c_mbeta_tit.Text = "Metodo beta per terreni coesivi"
        Me.c_tip.SetToolTip(Me.c_mbeta_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_mbeta_tit.UseVisualStyleBackColor = True
        '
        'c_tab_busdo
        '
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_lb2)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_lb1)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_bp_cs)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_bp_cn)
        Me.c_tab_busdo.Controls.Add(Me.Label1)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_mqs)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_sem)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_des)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_cd)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_lb0)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_gb0)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_coe)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_img)
        Me.c_tab_busdo.Controls.Add(Me.c_busdo_tit)
        Me.c_tab_busdo.ImageIndex = 1
        Me.c_tab_busdo.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_busdo.Name = "c_tab_busdo"
        Me.c_tab_busdo.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_busdo.TabIndex = 8
        Me.c_tab_busdo.Tag = "11"
        Me.c_tab_busdo.Text = "Bustamante e Doix"
        Me.c_tab_busdo.UseVisualStyleBackColor = True
        '
        'c_busdo_lb2
        '
        Me.c_busdo_lb2.AutoSize = True
        Me.c_busdo_lb2.Location = New System.Drawing.Point(6, 332)
        Me.c_busdo_lb2.Name = "c_busdo_lb2"
        Me.c_busdo_lb2.Size = New System.Drawing.Size(264, 13)
        Me.c_busdo_lb2.TabIndex = 47
        Me.c_busdo_lb2.Text = "Coefficiente moltiplicatore di su (per i tratti non iniettati):"
        '
        'c_busdo_lb1
        '
        Me.c_busdo_lb1.AutoSize = True
        Me.c_busdo_lb1.Location = New System.Drawing.Point(6, 306)
        Me.c_busdo_lb1.Name = "c_busdo_lb1"
        Me.c_busdo_lb1.Size = New System.Drawing.Size(275, 13)
        Me.c_busdo_lb1.TabIndex = 46
        Me.c_busdo_lb1.Text = "Coefficiente moltiplicatore di Nspt (per i tratti non iniettati):"
        '
        'c_busdo_bp_cs
        '
        Me.c_busdo_bp_cs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_busdo_bp_cs.Location = New System.Drawing.Point(336, 327)
        Me.c_busdo_bp_cs.Name = "c_busdo_bp_cs"
        Me.c_busdo_bp_cs.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_busdo_bp_cs.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
        Me.c_busdo_bp_cs.Size = New System.Drawing.Size(60, 20)
        Me.c_busdo_bp_cs.TabIndex = 45
        '
        'c_busdo_bp_cn
        '
        Me.c_busdo_bp_cn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_busdo_bp_cn.Location = New System.Drawing.Point(336, 301)
        Me.c_busdo_bp_cn.Name = "c_busdo_bp_cn"
        Me.c_busdo_bp_cn.NumGrandezza = New MideVan.UMisGrandezza("", UMis.Dimensione.Nessuna, UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_busdo_bp_cn.NumOpzioni = New UMis.OpzTestoNumero(UMis.OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, -1, 0)
    End Sub

End Class
