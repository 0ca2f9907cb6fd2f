<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizDoppiaPendenza
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizDoppiaPendenza))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.c_q_p2 = New System.Windows.Forms.NumericUpDown()
        Me.c_q_p1 = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.c_q_o = New MideVan.CtrNumero()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.c_q_n = New MideVan.CtrNumero()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.c_q_f = New MideVan.CtrNumero()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_q_m = New MideVan.CtrNumero()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.c_q_e = New MideVan.CtrNumero()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_q_l = New MideVan.CtrNumero()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_q_d = New MideVan.CtrNumero()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_q_i = New MideVan.CtrNumero()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_q_c = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_q_h = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_q_b = New MideVan.CtrNumero()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_q_g = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_q_a = New MideVan.CtrNumero()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_bt_annulla = New System.Windows.Forms.Button()
        Me.c_img_trave = New MideVan.CtrPanMappaImmagine()
        Me.c_bt_ds = New System.Windows.Forms.Button()
        Me.c_bt_de = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        CType(Me.c_q_p2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_q_p1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.c_q_p2)
        Me.GroupBox1.Controls.Add(Me.c_q_p1)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.c_q_o)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.c_q_n)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.c_q_f)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.c_q_m)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.c_q_e)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.c_q_l)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.c_q_d)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.c_q_i)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.c_q_c)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.c_q_h)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.c_q_b)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.c_q_g)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.c_q_a)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 350)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(685, 111)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Dimensioni della trave"
        '
        'c_q_p2
        '
        Me.c_q_p2.Location = New System.Drawing.Point(574, 74)
        Me.c_q_p2.Name = "c_q_p2"
        Me.c_q_p2.Size = New System.Drawing.Size(100, 20)
        Me.c_q_p2.TabIndex = 14
        '
        'c_q_p1
        '
        Me.c_q_p1.Location = New System.Drawing.Point(439, 74)
        Me.c_q_p1.Name = "c_q_p1"
        Me.c_q_p1.Size = New System.Drawing.Size(100, 20)
        Me.c_q_p1.TabIndex = 13
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(545, 77)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(26, 13)
        Me.Label15.TabIndex = 33
        Me.Label15.Text = "P2="
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(276, 77)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 13)
        Me.Label13.TabIndex = 31
        Me.Label13.Text = "O ="
        '
        'c_q_o
        '
        Me.c_q_o.Location = New System.Drawing.Point(305, 74)
        Me.c_q_o.Name = "c_q_o"
        Me.c_q_o.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_o.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_o.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_o.Size = New System.Drawing.Size(100, 20)
        Me.c_q_o.TabIndex = 12
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(411, 77)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(26, 13)
        Me.Label14.TabIndex = 29
        Me.Label14.Text = "P1="
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(141, 77)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 13)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "N ="
        '
        'c_q_n
        '
        Me.c_q_n.Location = New System.Drawing.Point(170, 74)
        Me.c_q_n.Name = "c_q_n"
        Me.c_q_n.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_n.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_n.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_n.Size = New System.Drawing.Size(100, 20)
        Me.c_q_n.TabIndex = 11
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 51)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(22, 13)
        Me.Label12.TabIndex = 25
        Me.Label12.Text = "F ="
        '
        'c_q_f
        '
        Me.c_q_f.Location = New System.Drawing.Point(35, 48)
        Me.c_q_f.Name = "c_q_f"
        Me.c_q_f.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_f.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_f.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_f.Size = New System.Drawing.Size(100, 20)
        Me.c_q_f.TabIndex = 5
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 77)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(25, 13)
        Me.Label10.TabIndex = 23
        Me.Label10.Text = "M ="
        '
        'c_q_m
        '
        Me.c_q_m.Location = New System.Drawing.Point(35, 74)
        Me.c_q_m.Name = "c_q_m"
        Me.c_q_m.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_m.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_m.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_m.Size = New System.Drawing.Size(100, 20)
        Me.c_q_m.TabIndex = 10
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(546, 25)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(23, 13)
        Me.Label9.TabIndex = 21
        Me.Label9.Text = "E ="
        '
        'c_q_e
        '
        Me.c_q_e.Location = New System.Drawing.Point(575, 22)
        Me.c_q_e.Name = "c_q_e"
        Me.c_q_e.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_e.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_e.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_e.Size = New System.Drawing.Size(100, 20)
        Me.c_q_e.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(545, 51)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "L ="
        '
        'c_q_l
        '
        Me.c_q_l.Location = New System.Drawing.Point(574, 48)
        Me.c_q_l.Name = "c_q_l"
        Me.c_q_l.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_l.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_l.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_l.Size = New System.Drawing.Size(100, 20)
        Me.c_q_l.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(411, 25)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(24, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "D ="
        '
        'c_q_d
        '
        Me.c_q_d.Location = New System.Drawing.Point(440, 22)
        Me.c_q_d.Name = "c_q_d"
        Me.c_q_d.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_d.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_d.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_d.Size = New System.Drawing.Size(100, 20)
        Me.c_q_d.TabIndex = 3
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(410, 51)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "I ="
        '
        'c_q_i
        '
        Me.c_q_i.Location = New System.Drawing.Point(439, 48)
        Me.c_q_i.Name = "c_q_i"
        Me.c_q_i.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_i.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_i.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_i.Size = New System.Drawing.Size(100, 20)
        Me.c_q_i.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(276, 25)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "C ="
        '
        'c_q_c
        '
        Me.c_q_c.Location = New System.Drawing.Point(305, 22)
        Me.c_q_c.Name = "c_q_c"
        Me.c_q_c.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_c.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_c.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_c.Size = New System.Drawing.Size(100, 20)
        Me.c_q_c.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(275, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "H ="
        '
        'c_q_h
        '
        Me.c_q_h.Location = New System.Drawing.Point(304, 48)
        Me.c_q_h.Name = "c_q_h"
        Me.c_q_h.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_h.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_h.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_h.Size = New System.Drawing.Size(100, 20)
        Me.c_q_h.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(141, 25)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "B ="
        '
        'c_q_b
        '
        Me.c_q_b.Location = New System.Drawing.Point(170, 22)
        Me.c_q_b.Name = "c_q_b"
        Me.c_q_b.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_b.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_b.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_b.Size = New System.Drawing.Size(100, 20)
        Me.c_q_b.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(141, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "G ="
        '
        'c_q_g
        '
        Me.c_q_g.Location = New System.Drawing.Point(170, 48)
        Me.c_q_g.Name = "c_q_g"
        Me.c_q_g.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_g.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_g.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_g.Size = New System.Drawing.Size(100, 20)
        Me.c_q_g.TabIndex = 6
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "A ="
        '
        'c_q_a
        '
        Me.c_q_a.Location = New System.Drawing.Point(35, 22)
        Me.c_q_a.Name = "c_q_a"
        Me.c_q_a.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_q_a.NumOpzioni = New MideVan.UMis.OpzTestoNumero(MideVan.UMis.OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito, 2, 6, -1, 0)
        Me.c_q_a.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuInvioEUscita
        Me.c_q_a.Size = New System.Drawing.Size(100, 20)
        Me.c_q_a.TabIndex = 0
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(703, 409)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(92, 23)
        Me.c_bt_ok.TabIndex = 0
        Me.c_bt_ok.Text = "OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_bt_annulla
        '
        Me.c_bt_annulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_annulla.Image = CType(resources.GetObject("c_bt_annulla.Image"), System.Drawing.Image)
        Me.c_bt_annulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_annulla.Location = New System.Drawing.Point(703, 438)
        Me.c_bt_annulla.Name = "c_bt_annulla"
        Me.c_bt_annulla.Size = New System.Drawing.Size(92, 23)
        Me.c_bt_annulla.TabIndex = 1
        Me.c_bt_annulla.Text = "  Annulla"
        Me.c_bt_annulla.UseVisualStyleBackColor = True
        '
        'c_img_trave
        '
        Me.c_img_trave.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_img_trave.BackgroundImage = CType(resources.GetObject("c_img_trave.BackgroundImage"), System.Drawing.Image)
        Me.c_img_trave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.c_img_trave.Location = New System.Drawing.Point(12, 12)
        Me.c_img_trave.Name = "c_img_trave"
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(6, 259), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "A", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(49, 301), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "B", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(129, 377), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "C", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(215, 377), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "D", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(518, 395), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "E", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(89, 80), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "F", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(465, 34), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "G", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(466, 134), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "H", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(521, 9), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "I", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(727, 34), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "L", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(522, 66), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "M", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(729, 144), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "N", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(522, 159), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "O", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(687, 34, 24, 14), System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "P1", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(672, 120, 24, 14), System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "P2", MideVan.CtrPanMappaImmagine.StatoArea.Nascosto))
        Me.c_img_trave.Size = New System.Drawing.Size(783, 332)
        Me.c_img_trave.TabIndex = 3
        '
        'c_bt_ds
        '
        Me.c_bt_ds.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ds.Image = CType(resources.GetObject("c_bt_ds.Image"), System.Drawing.Image)
        Me.c_bt_ds.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ds.Location = New System.Drawing.Point(703, 350)
        Me.c_bt_ds.Name = "c_bt_ds"
        Me.c_bt_ds.Size = New System.Drawing.Size(92, 23)
        Me.c_bt_ds.TabIndex = 4
        Me.c_bt_ds.Text = "  Togli Colori"
        Me.c_bt_ds.UseVisualStyleBackColor = True
        '
        'c_bt_de
        '
        Me.c_bt_de.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_de.Image = CType(resources.GetObject("c_bt_de.Image"), System.Drawing.Image)
        Me.c_bt_de.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_de.Location = New System.Drawing.Point(703, 379)
        Me.c_bt_de.Name = "c_bt_de"
        Me.c_bt_de.Size = New System.Drawing.Size(92, 23)
        Me.c_bt_de.TabIndex = 5
        Me.c_bt_de.Text = "Default"
        Me.c_bt_de.UseVisualStyleBackColor = True
        '
        'WizDoppiaPendenza
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(807, 473)
        Me.Controls.Add(Me.c_bt_de)
        Me.Controls.Add(Me.c_bt_ds)
        Me.Controls.Add(Me.c_img_trave)
        Me.Controls.Add(Me.c_bt_annulla)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizDoppiaPendenza"
        Me.ShowInTaskbar = False
        Me.Text = "Trave a doppia pendenza"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.c_q_p2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_q_p1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_bt_annulla As System.Windows.Forms.Button

    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents c_q_o As MideVan.CtrNumero
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents c_q_n As MideVan.CtrNumero
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents c_q_f As MideVan.CtrNumero
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents c_q_m As MideVan.CtrNumero
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents c_q_e As MideVan.CtrNumero
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_q_l As MideVan.CtrNumero
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_q_d As MideVan.CtrNumero
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_q_i As MideVan.CtrNumero
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_q_c As MideVan.CtrNumero
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_q_h As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_q_b As MideVan.CtrNumero
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_q_g As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_q_a As MideVan.CtrNumero
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents c_q_p2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_q_p1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_img_trave As MideVan.CtrPanMappaImmagine
    Friend WithEvents c_bt_ds As System.Windows.Forms.Button
    Friend WithEvents c_bt_de As System.Windows.Forms.Button
End Class
