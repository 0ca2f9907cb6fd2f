Partial Class CtrPaloQs
    Inherits System.Windows.Forms.UserControl

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrPaloQs))
        Me.c_avvit_cka_1.UseVisualStyleBackColor = True
        Me.c_avvit_lb4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_avvit_lb4.Location = New System.Drawing.Point(3, 40)
        Me.c_avvit_lb4.Name = "c_avvit_lb4"
        Me.c_avvit_lb4.Size = New System.Drawing.Size(44, 27)
        Me.c_avvit_lb4.TabIndex = 52
        Me.c_avvit_lb4.Text = "d/fi"
        Me.c_avvit_lb4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_avvit_lb2.AutoSize = True
        Me.c_avvit_lb2.Location = New System.Drawing.Point(216, 0)
        Me.c_avvit_lb2.Name = "c_avvit_lb2"
        Me.c_avvit_lb2.Size = New System.Drawing.Size(42, 13)
        Me.c_avvit_lb2.TabIndex = 50
        Me.c_avvit_lb2.Text = "Spirale:"
        Me.c_avvit_lb3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_avvit_lb3.Location = New System.Drawing.Point(3, 13)
        Me.c_avvit_lb3.Name = "c_avvit_lb3"
        Me.c_avvit_lb3.Size = New System.Drawing.Size(44, 27)
        Me.c_avvit_lb3.TabIndex = 51
        Me.c_avvit_lb3.Text = "K/K0"
        Me.c_avvit_lb3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_avvit_lb1.AutoSize = True
        Me.c_avvit_lb1.Location = New System.Drawing.Point(53, 0)
        Me.c_avvit_lb1.Name = "c_avvit_lb1"
        Me.c_avvit_lb1.Size = New System.Drawing.Size(101, 13)
        Me.c_avvit_lb1.TabIndex = 49
        Me.c_avvit_lb1.Text = "Asta (senza spirale):"
        Me.c_avvit_sem.ImageIndex = 1
        Me.c_avvit_sem.ImageList = Me.c_imlsem
        Me.c_avvit_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_avvit_sem.Name = "c_avvit_sem"
        Me.c_avvit_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_avvit_sem.TabIndex = 52
        Me.c_avvit_gb2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_gb2.Controls.Add(Me.c_avvit_zc_1_zc)
        Me.c_avvit_gb2.Controls.Add(Me.c_avvit_zc_0)
        Me.c_avvit_gb2.Controls.Add(Me.c_avvit_zc_1)
        Me.c_avvit_gb2.Location = New System.Drawing.Point(6, 280)
        Me.c_avvit_gb2.Name = "c_avvit_gb2"
        Me.c_avvit_gb2.Size = New System.Drawing.Size(389, 67)
        Me.c_avvit_gb2.TabIndex = 49
        Me.c_avvit_gb2.TabStop = False
        Me.c_avvit_gb2.Text = "Metodo di calcolo della profondità critica Zc (solo per tensioni efficaci)"
        Me.c_avvit_zc_1_zc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_zc_1_zc.DecimalPlaces = 1
        Me.c_avvit_zc_1_zc.Location = New System.Drawing.Point(323, 42)
        Me.c_avvit_zc_1_zc.Name = "c_avvit_zc_1_zc"
        Me.c_avvit_zc_1_zc.Size = New System.Drawing.Size(60, 20)
        Me.c_avvit_zc_1_zc.TabIndex = 9
        Me.c_avvit_zc_1_zc.Value = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_avvit_zc_0.AutoSize = True
        Me.c_avvit_zc_0.Location = New System.Drawing.Point(6, 19)
        Me.c_avvit_zc_0.Name = "c_avvit_zc_0"
        Me.c_avvit_zc_0.Size = New System.Drawing.Size(270, 17)
        Me.c_avvit_zc_0.TabIndex = 1
        Me.c_avvit_zc_0.TabStop = True
        Me.c_avvit_zc_0.Text = "Non considerare l'esistenza di una profondità critica."
        Me.c_avvit_zc_0.UseVisualStyleBackColor = True
        Me.c_avvit_zc_1.AutoSize = True
        Me.c_avvit_zc_1.Location = New System.Drawing.Point(6, 42)
        Me.c_avvit_zc_1.Name = "c_avvit_zc_1"
        Me.c_avvit_zc_1.Size = New System.Drawing.Size(171, 17)
        Me.c_avvit_zc_1.TabIndex = 0
        Me.c_avvit_zc_1.TabStop = True
        Me.c_avvit_zc_1.Text = "Utilizza il rapporto Zc/diametro:"
        Me.c_avvit_zc_1.UseVisualStyleBackColor = True
        Me.c_avvit_lb0.AutoSize = True
        Me.c_avvit_lb0.Location = New System.Drawing.Point(3, 89)
        Me.c_avvit_lb0.Name = "c_avvit_lb0"
        Me.c_avvit_lb0.Size = New System.Drawing.Size(143, 13)
        Me.c_avvit_lb0.TabIndex = 48
        Me.c_avvit_lb0.Text = "Scelta del metodo di calcolo:"
        Me.c_avvit_mqs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_mqs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_avvit_mqs.FormattingEnabled = True
        Me.c_avvit_mqs.Location = New System.Drawing.Point(152, 86)
        Me.c_avvit_mqs.Name = "c_avvit_mqs"
        Me.c_avvit_mqs.Size = New System.Drawing.Size(243, 21)
        Me.c_avvit_mqs.TabIndex = 47
        Me.c_avvit_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_des.Location = New System.Drawing.Point(6, 29)
        Me.c_avvit_des.Multiline = True
        Me.c_avvit_des.Name = "c_avvit_des"
        Me.c_avvit_des.ReadOnly = True
        Me.c_avvit_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_avvit_des.Size = New System.Drawing.Size(389, 51)
        Me.c_avvit_des.TabIndex = 46
        Me.c_avvit_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_avvit_coe.DecimalPlaces = 2
        Me.c_avvit_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_avvit_coe.Location = New System.Drawing.Point(335, 6)
        Me.c_avvit_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_avvit_coe.Name = "c_avvit_coe"
        Me.c_avvit_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_avvit_coe.TabIndex = 45
        Me.c_tip.SetToolTip(Me.c_avvit_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizzi l" & _
        "a media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_avvit_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        Me.c_avvit_tit.AutoSize = True
        Me.c_avvit_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_avvit_tit.Name = "c_avvit_tit"
        Me.c_avvit_tit.Size = New System.Drawing.Size(136, 17)
        Me.c_avvit_tit.TabIndex = 44
        Me.c_avvit_tit.Text = "Metodo per pali avvitati"
        Me.c_tip.SetToolTip(Me.c_avvit_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_avvit_tit.UseVisualStyleBackColor = True
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_lb1)
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_tt)
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_lb0)
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_tp)
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_sem)
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_des)
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_cp)
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_lb2)
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_coe)
        Me.c_tab_busgi.Controls.Add(Me.c_busgi_tit)
        Me.c_tab_busgi.ImageIndex = 1
        Me.c_tab_busgi.Location = New System.Drawing.Point(4, 61)
        Me.c_tab_busgi.Name = "c_tab_busgi"
        Me.c_tab_busgi.Size = New System.Drawing.Size(402, 350)
        Me.c_tab_busgi.TabIndex = 14
        Me.c_tab_busgi.Tag = "15"
        Me.c_tab_busgi.Text = "LCPC"
        Me.c_tab_busgi.UseVisualStyleBackColor = True
        Me.c_busgi_lb1.AutoSize = True
        Me.c_busgi_lb1.Location = New System.Drawing.Point(3, 125)
        Me.c_busgi_lb1.Name = "c_busgi_lb1"
        Me.c_busgi_lb1.Size = New System.Drawing.Size(154, 13)
        Me.c_busgi_lb1.TabIndex = 53
        Me.c_busgi_lb1.Text = "Scelta della tipologia di terreno:"
        Me.c_busgi_tt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_busgi_tt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_busgi_tt.FormattingEnabled = True
        Me.c_busgi_tt.Location = New System.Drawing.Point(6, 143)
        Me.c_busgi_tt.Name = "c_busgi_tt"
        Me.c_busgi_tt.Size = New System.Drawing.Size(390, 21)
        Me.c_busgi_tt.TabIndex = 52
        Me.c_busgi_lb0.AutoSize = True
        Me.c_busgi_lb0.Location = New System.Drawing.Point(3, 83)
        Me.c_busgi_lb0.Name = "c_busgi_lb0"
        Me.c_busgi_lb0.Size = New System.Drawing.Size(141, 13)
        Me.c_busgi_lb0.TabIndex = 51
        Me.c_busgi_lb0.Text = "Scelta della tipologia di palo:"
        Me.c_busgi_tp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_busgi_tp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_busgi_tp.FormattingEnabled = True
        Me.c_busgi_tp.Location = New System.Drawing.Point(6, 101)
        Me.c_busgi_tp.Name = "c_busgi_tp"
        Me.c_busgi_tp.Size = New System.Drawing.Size(390, 21)
        Me.c_busgi_tp.TabIndex = 50
        Me.c_busgi_sem.ImageIndex = 1
        Me.c_busgi_sem.ImageList = Me.c_imlsem
        Me.c_busgi_sem.Location = New System.Drawing.Point(3, 6)
        Me.c_busgi_sem.Name = "c_busgi_sem"
        Me.c_busgi_sem.Size = New System.Drawing.Size(20, 20)
        Me.c_busgi_sem.TabIndex = 49
        Me.c_busgi_des.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_busgi_des.Location = New System.Drawing.Point(6, 29)
        Me.c_busgi_des.Multiline = True
        Me.c_busgi_des.Name = "c_busgi_des"
        Me.c_busgi_des.ReadOnly = True
        Me.c_busgi_des.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_busgi_des.Size = New System.Drawing.Size(390, 51)
        Me.c_busgi_des.TabIndex = 48
        Me.c_busgi_cp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_busgi_cp.Location = New System.Drawing.Point(336, 178)
        Me.c_busgi_cp.Name = "c_busgi_cp"
        Me.c_busgi_cp.Size = New System.Drawing.Size(60, 20)
        Me.c_busgi_cp.TabIndex = 47
        Me.c_busgi_lb2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_busgi_lb2.Location = New System.Drawing.Point(3, 173)
        Me.c_busgi_lb2.Name = "c_busgi_lb2"
        Me.c_busgi_lb2.Size = New System.Drawing.Size(321, 31)
        Me.c_busgi_lb2.TabIndex = 46
        Me.c_busgi_lb2.Text = "Coefficiente di posizione tra il valore inferiore e superiore della portata, seco" & _
            "ndo palo e terreno come previsto dagli Autori."
        Me.c_busgi_coe.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_busgi_coe.DecimalPlaces = 2
        Me.c_busgi_coe.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.c_busgi_coe.Location = New System.Drawing.Point(336, 6)
        Me.c_busgi_coe.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.c_busgi_coe.Name = "c_busgi_coe"
        Me.c_busgi_coe.Size = New System.Drawing.Size(60, 20)
        Me.c_busgi_coe.TabIndex = 45
        Me.c_tip.SetToolTip(Me.c_busgi_coe, "Coefficiente moltiplicatore della portata ottenuta" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "con questo metodo, nel caso si utilizzi l" & _
        "a media pesata" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di più medoti di calcolo.")
        Me.c_busgi_coe.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        Me.c_busgi_tit.AutoSize = True
        Me.c_busgi_tit.Location = New System.Drawing.Point(29, 6)
        Me.c_busgi_tit.Name = "c_busgi_tit"
        Me.c_busgi_tit.Size = New System.Drawing.Size(261, 17)
        Me.c_busgi_tit.TabIndex = 44
        Me.c_busgi_tit.Text = "Metodo di Bustamante e Gianeselli o LCPC (1982)"
        Me.c_tip.SetToolTip(Me.c_busgi_tit, "Attiva o disattiva questo metodo di calcolo")
        Me.c_busgi_tit.UseVisualStyleBackColor = True
        Me.c_gener_mk.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_mk.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_gener_mk.FormattingEnabled = True
        Me.c_gener_mk.Location = New System.Drawing.Point(9, 19)
        Me.c_gener_mk.Name = "c_gener_mk"
        Me.c_gener_mk.Size = New System.Drawing.Size(302, 21)
        Me.c_gener_mk.TabIndex = 23
        Me.c_gener_k1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_k1.BackColor = System.Drawing.SystemColors.Window
        Me.c_gener_k1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_gener_k1.Location = New System.Drawing.Point(9, 46)
        Me.c_gener_k1.Name = "c_gener_k1"
        Me.c_gener_k1.Size = New System.Drawing.Size(369, 36)
        Me.c_gener_k1.TabIndex = 22
        Me.c_gener_k.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gener_k.DecimalPlaces = 3
        Me.c_gener_k.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.c_gener_k.Location = New System.Drawing.Point(318, 19)
        Me.c_gener_k.Name = "c_gener_k"
        Me.c_gener_k.Size = New System.Drawing.Size(60, 20)
        Me.c_gener_k.TabIndex = 20
        Me.c_gener_k.Value = New Decimal(New Integer() {10, 0, 0, 65536})
        Me.c_pan0.Controls.Add(Me.c_cutr)
        Me.c_pan0.Controls.Add(Me.c_mcp)
        Me.c_pan0.Controls.Add(Me.c_att_n)
        Me.c_pan0.Controls.Add(Me.c_att_t)
        Me.c_pan0.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_pan0.Location = New System.Drawing.Point(0, 415)
        Me.c_pan0.Name = "c_pan0"
        Me.c_pan0.Size = New System.Drawing.Size(410, 35)
        Me.c_pan0.TabIndex = 1
        Me.c_cutr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cutr.Image = CType(resources.GetObject("c_cutr.Image"), System.Drawing.Image)
        Me.c_cutr.Location = New System.Drawing.Point(384, 6)
        Me.c_cutr.Name = "c_cutr"
        Me.c_cutr.Size = New System.Drawing.Size(23, 23)
        Me.c_cutr.TabIndex = 6
        Me.c_tip.SetToolTip(Me.c_cutr, "Definisce le Curve di Trasferimento")
        Me.c_cutr.UseVisualStyleBackColor = True
        Me.c_mcp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_mcp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_mcp.FormattingEnabled = True
        Me.c_mcp.Location = New System.Drawing.Point(268, 6)
        Me.c_mcp.Name = "c_mcp"
        Me.c_mcp.Size = New System.Drawing.Size(110, 21)
        Me.c_mcp.TabIndex = 5
        Me.c_tip.SetToolTip(Me.c_mcp, "Nel caso siano attivi più metodi di calcolo," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "stabilisce come determinare il risultato.")
        Me.c_att_n.Image = CType(resources.GetObject("c_att_n.Image"), System.Drawing.Image)
        Me.c_att_n.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_att_n.Location = New System.Drawing.Point(132, 6)
        Me.c_att_n.Name = "c_att_n"
        Me.c_att_n.Size = New System.Drawing.Size(130, 23)
        Me.c_att_n.TabIndex = 4
        Me.c_att_n.Text = "Disattiva tutti i metodi"
        Me.c_att_n.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_att_n, "Disattiva tutti i metodi di calcolo")
        Me.c_att_n.UseVisualStyleBackColor = True
        Me.c_att_t.Image = CType(resources.GetObject("c_att_t.Image"), System.Drawing.Image)
        Me.c_att_t.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_att_t.Location = New System.Drawing.Point(10, 6)
        Me.c_att_t.Name = "c_att_t"
        Me.c_att_t.Size = New System.Drawing.Size(116, 23)
        Me.c_att_t.TabIndex = 3
        Me.c_att_t.Text = "Attiva tutti i metodi"
        Me.c_att_t.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_att_t, "Attiva tutti i metodi di calcolo")
        Me.c_att_t.UseVisualStyleBackColor = True
        Me.c_splc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_splc.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_splc.Location = New System.Drawing.Point(0, 0)
        Me.c_splc.Name = "c_splc"
        Me.c_splc.Panel1.Controls.Add(Me.c_tab)
        Me.c_splc.Panel1.Controls.Add(Me.c_pan0)
        Me.c_splc.Panel2.Controls.Add(Me.c_web)
        Me.c_splc.Panel2.Controls.Add(Me.c_pan1)
        Me.c_splc.Panel2.Controls.Add(Me.c_webtab)
        Me.c_splc.Size = New System.Drawing.Size(750, 450)
        Me.c_splc.SplitterDistance = 410
        Me.c_splc.TabIndex = 2
        Me.c_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_web.Location = New System.Drawing.Point(0, 100)
        Me.c_web.MinimumSize = New System.Drawing.Size(20, 20)
        Me.c_web.Name = "c_web"
        Me.c_web.Size = New System.Drawing.Size(336, 315)
        Me.c_web.TabIndex = 0
        Me.c_pan1.Controls.Add(Me.c_wiz_usm)
        Me.c_pan1.Controls.Add(Me.c_wiz_ese)
        Me.c_pan1.Controls.Add(Me.c_ese_con)
        Me.c_pan1.Controls.Add(Me.c_wiz_liv)
        Me.c_pan1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_pan1.Location = New System.Drawing.Point(0, 415)
        Me.c_pan1.Name = "c_pan1"
        Me.c_pan1.Size = New System.Drawing.Size(336, 35)
        Me.c_pan1.TabIndex = 5
        Me.c_wiz_usm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_wiz_usm.AutoSize = True
        Me.c_wiz_usm.Location = New System.Drawing.Point(279, 10)
        Me.c_wiz_usm.Name = "c_wiz_usm"
        Me.c_wiz_usm.Size = New System.Drawing.Size(53, 17)
        Me.c_wiz_usm.TabIndex = 9
        Me.c_wiz_usm.Text = "Mono"
        Me.c_tip.SetToolTip(Me.c_wiz_usm, "Attiva solo il metodo più indicato, non tutti quelli disponibili.")
        Me.c_wiz_usm.UseVisualStyleBackColor = True
        Me.c_wiz_ese.Image = CType(resources.GetObject("c_wiz_ese.Image"), System.Drawing.Image)
        Me.c_wiz_ese.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_wiz_ese.Location = New System.Drawing.Point(101, 6)
        Me.c_wiz_ese.Name = "c_wiz_ese"
        Me.c_wiz_ese.Size = New System.Drawing.Size(64, 23)
        Me.c_wiz_ese.TabIndex = 6
        Me.c_wiz_ese.Text = "Wizard"
        Me.c_wiz_ese.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_wiz_ese, "Impostazione automatica dei metodi di calcolo secondo il tipo di palo e terreno.")
        Me.c_wiz_ese.UseVisualStyleBackColor = True
        Me.c_ese_con.Image = CType(resources.GetObject("c_ese_con.Image"), System.Drawing.Image)
        Me.c_ese_con.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ese_con.Location = New System.Drawing.Point(4, 6)
        Me.c_ese_con.Name = "c_ese_con"
        Me.c_ese_con.Size = New System.Drawing.Size(91, 23)
        Me.c_ese_con.TabIndex = 5
        Me.c_ese_con.Text = "Controllo dati"
        Me.c_ese_con.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.c_tip.SetToolTip(Me.c_ese_con, "Controllo dei dati inseriti.")
        Me.c_ese_con.UseVisualStyleBackColor = True
        Me.c_wiz_liv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_wiz_liv.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_wiz_liv.FormattingEnabled = True
        Me.c_wiz_liv.Location = New System.Drawing.Point(171, 8)
        Me.c_wiz_liv.Name = "c_wiz_liv"
        Me.c_wiz_liv.Size = New System.Drawing.Size(102, 21)
        Me.c_wiz_liv.TabIndex = 6
        Me.c_tip.SetToolTip(Me.c_wiz_liv, "Livello di stima, da cauto a spinto.")
        Me.c_webtab.Controls.Add(Me.c_webtab_des)
        Me.c_webtab.Controls.Add(Me.c_webtab_por)
        Me.c_webtab.Controls.Add(Me.c_webtab_ido)
        Me.c_webtab.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_webtab.ImageList = Me.c_webiml
        Me.c_webtab.Location = New System.Drawing.Point(0, 0)
        Me.c_webtab.Name = "c_webtab"
        Me.c_webtab.SelectedIndex = 0
        Me.c_webtab.Size = New System.Drawing.Size(336, 100)
        Me.c_webtab.TabIndex = 2
        Me.c_webtab_des.Controls.Add(Me.c_reldes_sel)
        Me.c_webtab_des.Controls.Add(Me.c_reldes_gen)
        Me.c_webtab_des.Controls.Add(Me.c_reldes_int)
        Me.c_webtab_des.Controls.Add(Me.Label19)
        Me.c_webtab_des.ImageIndex = 0
        Me.c_webtab_des.Location = New System.Drawing.Point(4, 23)
        Me.c_webtab_des.Name = "c_webtab_des"
        Me.c_webtab_des.Size = New System.Drawing.Size(328, 73)
        Me.c_webtab_des.TabIndex = 4
        Me.c_webtab_des.Text = "Descrizione"
        Me.c_webtab_des.UseVisualStyleBackColor = True
        Me.c_reldes_sel.AutoSize = True
        Me.c_reldes_sel.Checked = True
        Me.c_reldes_sel.Location = New System.Drawing.Point(6, 22)
        Me.c_reldes_sel.Name = "c_reldes_sel"
        Me.c_reldes_sel.Size = New System.Drawing.Size(143, 17)
        Me.c_reldes_sel.TabIndex = 7
        Me.c_reldes_sel.TabStop = True
        Me.c_reldes_sel.Text = "Solo metodo selezionato."
        Me.c_tip.SetToolTip(Me.c_reldes_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezionato")
        Me.c_reldes_sel.UseVisualStyleBackColor = True
        Me.c_reldes_gen.AutoSize = True
        Me.c_reldes_gen.Location = New System.Drawing.Point(180, 22)
        Me.c_reldes_gen.Name = "c_reldes_gen"
        Me.c_reldes_gen.Size = New System.Drawing.Size(113, 17)
        Me.c_reldes_gen.TabIndex = 6
        Me.c_reldes_gen.Text = "Tutti i metodi attivi."
        Me.c_tip.SetToolTip(Me.c_reldes_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo attivi")
        Me.c_reldes_gen.UseVisualStyleBackColor = True
        Me.c_reldes_int.AutoSize = True
        Me.c_reldes_int.Checked = True
        Me.c_reldes_int.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_reldes_int.Location = New System.Drawing.Point(6, 45)
        Me.c_reldes_int.Name = "c_reldes_int"
        Me.c_reldes_int.Size = New System.Drawing.Size(83, 17)
        Me.c_reldes_int.TabIndex = 5
        Me.c_reldes_int.Text = "Intestazione"
        Me.c_reldes_int.UseVisualStyleBackColor = True
        Me.Label19.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(3, 6)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(216, 13)
        Me.Label19.TabIndex = 1
        Me.Label19.Text = "Descrizione dettagliata dei metodi di calcolo."
        Me.c_webtab_por.Controls.Add(Me.Label20)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_ria)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_int)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_sel)
        Me.c_webtab_por.Controls.Add(Me.c_relpor_gen)
        Me.c_webtab_por.ImageIndex = 1
        Me.c_webtab_por.Location = New System.Drawing.Point(4, 23)
        Me.c_webtab_por.Name = "c_webtab_por"
        Me.c_webtab_por.Size = New System.Drawing.Size(328, 73)
        Me.c_webtab_por.TabIndex = 2
        Me.c_webtab_por.Text = "Portata"
        Me.c_webtab_por.UseVisualStyleBackColor = True
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 6)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(212, 13)
        Me.Label20.TabIndex = 6
        Me.Label20.Text = "Esegue un esempio di calcolo della portata."
        Me.c_relpor_ria.AutoSize = True
        Me.c_relpor_ria.Checked = True
        Me.c_relpor_ria.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_relpor_ria.Location = New System.Drawing.Point(103, 45)
        Me.c_relpor_ria.Name = "c_relpor_ria"
        Me.c_relpor_ria.Size = New System.Drawing.Size(73, 17)
        Me.c_relpor_ria.TabIndex = 5
        Me.c_relpor_ria.Text = "Riassunto"
        Me.c_relpor_ria.UseVisualStyleBackColor = True
        Me.c_relpor_int.AutoSize = True
        Me.c_relpor_int.Checked = True
        Me.c_relpor_int.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_relpor_int.Location = New System.Drawing.Point(6, 45)
        Me.c_relpor_int.Name = "c_relpor_int"
        Me.c_relpor_int.Size = New System.Drawing.Size(83, 17)
        Me.c_relpor_int.TabIndex = 4
        Me.c_relpor_int.Text = "Intestazione"
        Me.c_relpor_int.UseVisualStyleBackColor = True
        Me.c_relpor_sel.AutoSize = True
        Me.c_relpor_sel.Checked = True
        Me.c_relpor_sel.Location = New System.Drawing.Point(6, 22)
        Me.c_relpor_sel.Name = "c_relpor_sel"
        Me.c_relpor_sel.Size = New System.Drawing.Size(143, 17)
        Me.c_relpor_sel.TabIndex = 1
        Me.c_relpor_sel.TabStop = True
        Me.c_relpor_sel.Text = "Solo metodo selezionato."
        Me.c_tip.SetToolTip(Me.c_relpor_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezionato")
        Me.c_relpor_sel.UseVisualStyleBackColor = True
        Me.c_relpor_gen.AutoSize = True
        Me.c_relpor_gen.Location = New System.Drawing.Point(180, 22)
        Me.c_relpor_gen.Name = "c_relpor_gen"
        Me.c_relpor_gen.Size = New System.Drawing.Size(113, 17)
        Me.c_relpor_gen.TabIndex = 0
        Me.c_relpor_gen.Text = "Tutti i metodi attivi."
        Me.c_tip.SetToolTip(Me.c_relpor_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo attivi")
        Me.c_relpor_gen.UseVisualStyleBackColor = True
        Me.c_webtab_ido.Controls.Add(Me.Label21)
        Me.c_webtab_ido.Controls.Add(Me.c_relido_sel)
        Me.c_webtab_ido.Controls.Add(Me.c_relido_gen)
        Me.c_webtab_ido.ImageIndex = 2
        Me.c_webtab_ido.Location = New System.Drawing.Point(4, 23)
        Me.c_webtab_ido.Name = "c_webtab_ido"
        Me.c_webtab_ido.Padding = New System.Windows.Forms.Padding(3)
        Me.c_webtab_ido.Size = New System.Drawing.Size(328, 73)
        Me.c_webtab_ido.TabIndex = 1
        Me.c_webtab_ido.Text = "Idoneità"
        Me.c_webtab_ido.UseVisualStyleBackColor = True
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(3, 6)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(271, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Idoneità di un metodo per un certo tipo di palo e terreno."
        Me.c_relido_sel.AutoSize = True
        Me.c_relido_sel.Checked = True
        Me.c_relido_sel.Location = New System.Drawing.Point(6, 22)
        Me.c_relido_sel.Name = "c_relido_sel"
        Me.c_relido_sel.Size = New System.Drawing.Size(143, 17)
        Me.c_relido_sel.TabIndex = 3
        Me.c_relido_sel.TabStop = True
        Me.c_relido_sel.Text = "Solo metodo selezionato."
        Me.c_tip.SetToolTip(Me.c_relido_sel, "Visualizza la relazione solo per il" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodo di calcolo attualmente selezionato")
        Me.c_relido_sel.UseVisualStyleBackColor = True
        Me.c_relido_gen.AutoSize = True
        Me.c_relido_gen.Location = New System.Drawing.Point(180, 22)
        Me.c_relido_gen.Name = "c_relido_gen"
        Me.c_relido_gen.Size = New System.Drawing.Size(113, 17)
        Me.c_relido_gen.TabIndex = 2
        Me.c_relido_gen.Text = "Tutti i metodi attivi."
        Me.c_tip.SetToolTip(Me.c_relido_gen, "Visualizza la relazione per tutti i" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "metodi di calcolo attivi")
        Me.c_relido_gen.UseVisualStyleBackColor = True
        Me.c_webiml.ImageStream = CType(resources.GetObject("c_webiml.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.c_webiml.TransparentColor = System.Drawing.Color.Transparent
        Me.c_webiml.Images.SetKeyName(0, "book_open.png")
        Me.c_webiml.Images.SetKeyName(1, "gear.png")
        Me.c_webiml.Images.SetKeyName(2, "trafficlight_on.png")
        Me.GroupBox1.Controls.Add(Me.c_gener_mk)
        Me.GroupBox1.Controls.Add(Me.c_gener_k1)
        Me.GroupBox1.Controls.Add(Me.c_gener_k)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(384, 88)
        Me.GroupBox1.TabIndex = 37
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Coefficiente di spinta"
        Me.CtrNumero1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrNumero1.Location = New System.Drawing.Point(336, 298)
        Me.CtrNumero1.Name = "CtrNumero1"
        Me.CtrNumero1.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.CtrNumero1.Size = New System.Drawing.Size(60, 20)
        Me.CtrNumero1.TabIndex = 44
        Me.CtrNumero2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CtrNumero2.Location = New System.Drawing.Point(336, 324)
        Me.CtrNumero2.Name = "CtrNumero2"
        Me.CtrNumero2.NumGrandezza = New UMisGrandezza("", CType(0, UMis.Dimensione), CType(0, UMis.TipoDimensione), 1.0R)
        Me.CtrNumero2.Size = New System.Drawing.Size(60, 20)
        Me.CtrNumero2.TabIndex = 45
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_splc)
        Me.Name = "CtrPaloQs"
        Me.Size = New System.Drawing.Size(750, 450)
        Me.c_tab.ResumeLayout(False)
        Me.c_tab_asseg.ResumeLayout(False)
        Me.c_tab_asseg.PerformLayout()
        Me.c_asseg_gb1.ResumeLayout(False)
        Me.c_asseg_gb1.PerformLayout()
        CType(Me.c_asseg_sdt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_asseg_gb0.ResumeLayout(False)
        Me.c_asseg_gb0.PerformLayout()
        CType(Me.c_asseg_sdc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_asseg_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_gener.ResumeLayout(False)
        Me.c_tab_gener.PerformLayout()
        Me.c_gener_tlp.ResumeLayout(False)
        Me.c_gener_gb0.ResumeLayout(False)
        CType(Me.c_gener_dp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_gener_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_gener_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_kulha.ResumeLayout(False)
        Me.c_tab_kulha.PerformLayout()
        Me.c_kulha_gb0.ResumeLayout(False)
        Me.c_kulha_gb0.PerformLayout()
        CType(Me.c_kulha_dp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_kulha_df, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_kulha_fp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_kulha_gb1.ResumeLayout(False)
        Me.c_kulha_gb1.PerformLayout()
        CType(Me.c_kulha_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_kulha_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_meyer.ResumeLayout(False)
        Me.c_tab_meyer.PerformLayout()
        CType(Me.c_meyer_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_meyer_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_debee.ResumeLayout(False)
        Me.c_tab_debee.PerformLayout()
        CType(Me.c_debee_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_debee_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_reese.ResumeLayout(False)
        Me.c_tab_reese.PerformLayout()
        CType(Me.c_reese_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_reese_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_reone.ResumeLayout(False)
        Me.c_tab_reone.PerformLayout()
        CType(Me.c_reone_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_reone_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_meard.ResumeLayout(False)
        Me.c_tab_meard.PerformLayout()
        Me.c_meard_gb0.ResumeLayout(False)
        Me.c_meard_gb0.PerformLayout()
        CType(Me.c_meard_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_meard_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_malfa.ResumeLayout(False)
        Me.c_tab_malfa.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.c_malfa_gb0.ResumeLayout(False)
        Me.c_malfa_gb0.PerformLayout()
        CType(Me.c_malfa_mi_0_a, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_malfa_gb1.ResumeLayout(False)
        Me.c_malfa_gb1.PerformLayout()
        CType(Me.c_malfa_mt_0_a, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_malfa_mt_1_a, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_malfa_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_malfa_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_mbeta.ResumeLayout(False)
        Me.c_tab_mbeta.PerformLayout()
        Me.c_mbeta_gb0.ResumeLayout(False)
        CType(Me.c_mbeta_mb_0_k, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_mbeta_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_mbeta_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_busdo.ResumeLayout(False)
        Me.c_tab_busdo.PerformLayout()
        CType(Me.c_busdo_cd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_busdo_gb0.ResumeLayout(False)
        Me.c_busdo_gb0.PerformLayout()
        CType(Me.c_busdo_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_busdo_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_asgit.ResumeLayout(False)
        Me.c_tab_asgit.PerformLayout()
        Me.c_asgit_gb0.ResumeLayout(False)
        Me.c_asgit_gb0.PerformLayout()
        CType(Me.c_asgit_ckn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_asgit_gb1.ResumeLayout(False)
        Me.c_asgit_gb1.PerformLayout()
        Me.c_asgit_gb2.ResumeLayout(False)
        Me.c_asgit_gb2.PerformLayout()
        CType(Me.c_asgit_zc_1_zc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_asgit_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_rocci.ResumeLayout(False)
        Me.c_tab_rocci.PerformLayout()
        Me.c_rocci_gb0.ResumeLayout(False)
        Me.c_rocci_gb0.PerformLayout()
        CType(Me.c_rocci_mfm_1_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_rocci_rfq, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_rocci_gb1.ResumeLayout(False)
        Me.c_rocci_gb1.PerformLayout()
        CType(Me.c_rocci_mrf_2_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_rocci_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_avvit.ResumeLayout(False)
        Me.c_tab_avvit.PerformLayout()
        Me.c_avvit_gb1.ResumeLayout(False)
        Me.c_avvit_tlp1.ResumeLayout(False)
        Me.c_avvit_tlp1.PerformLayout()
        Me.c_avvit_pan5.ResumeLayout(False)
        Me.c_avvit_pan5.PerformLayout()
        CType(Me.c_avvit_als_1_alfa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_avvit_pan4.ResumeLayout(False)
        Me.c_avvit_pan4.PerformLayout()
        CType(Me.c_avvit_ala_1_alfa, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_avvit_gb0.ResumeLayout(False)
        Me.c_avvit_tlp0.ResumeLayout(False)
        Me.c_avvit_tlp0.PerformLayout()
        Me.c_avvit_pan3.ResumeLayout(False)
        Me.c_avvit_pan3.PerformLayout()
        CType(Me.c_avvit_cds_1_cd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_avvit_pan1.ResumeLayout(False)
        Me.c_avvit_pan1.PerformLayout()
        CType(Me.c_avvit_cks_1_ck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_avvit_pan2.ResumeLayout(False)
        Me.c_avvit_pan2.PerformLayout()
        CType(Me.c_avvit_cda_1_cd, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_avvit_pan0.ResumeLayout(False)
        Me.c_avvit_pan0.PerformLayout()
        CType(Me.c_avvit_cka_1_ck, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_avvit_gb2.ResumeLayout(False)
        Me.c_avvit_gb2.PerformLayout()
        CType(Me.c_avvit_zc_1_zc, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_avvit_coe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab_busgi.ResumeLayout(False)
        Me.c_tab_busgi.PerformLayout()
        CType(Me.c_busgi_cp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_busgi_coe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_gener_k, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_pan0.ResumeLayout(False)
        Me.c_splc.Panel1.ResumeLayout(False)
        Me.c_splc.Panel2.ResumeLayout(False)
        CType(Me.c_splc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splc.ResumeLayout(False)
        Me.c_pan1.ResumeLayout(False)
        Me.c_pan1.PerformLayout()
        Me.c_webtab.ResumeLayout(False)
        Me.c_webtab_des.ResumeLayout(False)
        Me.c_webtab_des.PerformLayout()
        Me.c_webtab_por.ResumeLayout(False)
        Me.c_webtab_por.PerformLayout()
        Me.c_webtab_ido.ResumeLayout(False)
        Me.c_webtab_ido.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
