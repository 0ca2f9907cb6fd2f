<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC17gen18ReticoloParametriSpettrali
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC17gen18ReticoloParametriSpettrali))
        Me.c_lon = New MideVan.CtrNumero()
        Me.c_lat = New MideVan.CtrNumero()
        Me.c_slu_ag = New MideVan.CtrNumero()
        Me.c_slu_f0 = New MideVan.CtrNumero()
        Me.c_slu_tc = New MideVan.CtrNumero()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.c_txt = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.c_slu_tr = New MideVan.CtrNumero()
        Me.c_slu_tipo = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.c_sle_tr = New MideVan.CtrNumero()
        Me.c_sle_tipo = New System.Windows.Forms.ComboBox()
        Me.c_sle_ag = New MideVan.CtrNumero()
        Me.c_sle_f0 = New MideVan.CtrNumero()
        Me.c_sle_tc = New MideVan.CtrNumero()
        Me.c_vn = New MideVan.CtrNumero()
        Me.c_cu = New System.Windows.Forms.ComboBox()
        Me.c_web = New System.Windows.Forms.WebBrowser()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.c_split = New System.Windows.Forms.SplitContainer()
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.c_web_att = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.c_vr = New MideVan.CtrNumero()
        Me.c_cou = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.c_web_z0 = New System.Windows.Forms.RadioButton()
        Me.c_web_z1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.c_split.Panel1.SuspendLayout()
        Me.c_split.Panel2.SuspendLayout()
        Me.c_split.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_lon
        '
        Me.c_lon.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_lon.Location = New System.Drawing.Point(98, 31)
        Me.c_lon.Name = "c_lon"
        Me.c_lon.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_lon.Size = New System.Drawing.Size(142, 20)
        Me.c_lon.TabIndex = 0
        '
        'c_lat
        '
        Me.c_lat.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_lat.Location = New System.Drawing.Point(98, 57)
        Me.c_lat.Name = "c_lat"
        Me.c_lat.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_lat.Size = New System.Drawing.Size(142, 20)
        Me.c_lat.TabIndex = 1
        '
        'c_slu_ag
        '
        Me.c_slu_ag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_slu_ag.Location = New System.Drawing.Point(83, 72)
        Me.c_slu_ag.Name = "c_slu_ag"
        Me.c_slu_ag.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_slu_ag.NumReadOnly = True
        Me.c_slu_ag.Size = New System.Drawing.Size(158, 20)
        Me.c_slu_ag.TabIndex = 2
        '
        'c_slu_f0
        '
        Me.c_slu_f0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_slu_f0.Location = New System.Drawing.Point(83, 98)
        Me.c_slu_f0.Name = "c_slu_f0"
        Me.c_slu_f0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_slu_f0.NumReadOnly = True
        Me.c_slu_f0.Size = New System.Drawing.Size(158, 20)
        Me.c_slu_f0.TabIndex = 3
        '
        'c_slu_tc
        '
        Me.c_slu_tc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_slu_tc.Location = New System.Drawing.Point(83, 124)
        Me.c_slu_tc.Name = "c_slu_tc"
        Me.c_slu_tc.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_slu_tc.NumReadOnly = True
        Me.c_slu_tc.Size = New System.Drawing.Size(158, 20)
        Me.c_slu_tc.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(5, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(83, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "      Longitudine:"
        Me.c_tip.SetToolTip(Me.Label1, "Distanza angolare in senso Est o Ovest dal punto considerato al meridiano " & _
        "fondamentale, misurata in gradi sessagesimali")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(5, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "      Latitudine:"
        Me.c_tip.SetToolTip(Me.Label2, "Angolo che la verticale di un punto sulla superficie della Terra forma con il pi" & _
        "ano equatoriale, misurato in gradi sessagesimali")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(22, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "ag:"
        Me.c_tip.SetToolTip(Me.Label3, "Accelerazione orizzontale massima attesa in condizioni di campo libero" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "su sito" & _
        " di riferimento rigido con superficie topografica orizzontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 - 3.2")
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(7, 102)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(22, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Fo:"
        Me.c_tip.SetToolTip(Me.Label4, "Valore massimo del fattore di amplificazione dello spettro in accelerazione oriz" & _
        "zontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 3.2")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 128)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "T*c:"
        Me.c_tip.SetToolTip(Me.Label5, "Periodo di inizio del tratto a velocità costante dello spettro in accelerazione " & _
        "orizzontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 3.2")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 76)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(22, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "ag:"
        Me.c_tip.SetToolTip(Me.Label6, "Accelerazione orizzontale massima attesa in condizioni di campo libero" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "su sito" & _
        " di riferimento rigido con superficie topografica orizzontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 - 3.2")
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 128)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(27, 13)
        Me.Label7.TabIndex = 15
        Me.Label7.Text = "T*c:"
        Me.c_tip.SetToolTip(Me.Label7, "Periodo di inizio del tratto a velocità costante dello spettro in accelerazione " & _
        "orizzontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 3.2")
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 102)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(22, 13)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Fo:"
        Me.c_tip.SetToolTip(Me.Label8, "Valore massimo del fattore di amplificazione dello spettro in accelerazione oriz" & _
        "zontale" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 3.2")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Image = CType(resources.GetObject("Label10.Image"), System.Drawing.Image)
        Me.Label10.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label10.Location = New System.Drawing.Point(14, 9)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(91, 13)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "      Vita nominale:"
        Me.c_tip.SetToolTip(Me.Label10, "Vita nominale dell'opera" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 Tabella 2.4.I")
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Image = CType(resources.GetObject("Label9.Image"), System.Drawing.Image)
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Location = New System.Drawing.Point(14, 33)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(87, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "      Classe d'uso:"
        Me.c_tip.SetToolTip(Me.Label9, "Classe d'uso dell'opera" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 2.4.2")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(14, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(23, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Cu:"
        Me.c_tip.SetToolTip(Me.Label11, "Coefficiente d'uso" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 Tab. 2.4.II")
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(115, 60)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(20, 13)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Vr:"
        Me.c_tip.SetToolTip(Me.Label12, "Periodo di riferimento per l'azione sismica" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 2.4.3")
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 50)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(20, 13)
        Me.Label13.TabIndex = 17
        Me.Label13.Text = "Tr:"
        Me.c_tip.SetToolTip(Me.Label13, "Periodo di ritorno dell'azione sismica" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 Allegato A")
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(7, 50)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(20, 13)
        Me.Label14.TabIndex = 19
        Me.Label14.Text = "Tr:"
        Me.c_tip.SetToolTip(Me.Label14, "Periodo di ritorno dell'azione sismica" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "NTC08 Allegato A")
        '
        'c_txt
        '
        Me.c_txt.AutoSize = True
        Me.c_txt.Location = New System.Drawing.Point(3, 0)
        Me.c_txt.Name = "c_txt"
        Me.c_txt.Size = New System.Drawing.Size(52, 13)
        Me.c_txt.TabIndex = 10
        Me.c_txt.Text = "Messaggi"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.c_slu_tr)
        Me.GroupBox1.Controls.Add(Me.c_slu_tipo)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.c_slu_ag)
        Me.GroupBox1.Controls.Add(Me.c_slu_f0)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.c_slu_tc)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(0, 83)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(246, 151)
        Me.GroupBox1.TabIndex = 11
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Stati limite ultimi"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Image = CType(resources.GetObject("Label16.Image"), System.Drawing.Image)
        Me.Label16.Location = New System.Drawing.Point(5, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(19, 13)
        Me.Label16.TabIndex = 20
        Me.Label16.Text = "    "
        '
        'c_slu_tr
        '
        Me.c_slu_tr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_slu_tr.Location = New System.Drawing.Point(83, 46)
        Me.c_slu_tr.Name = "c_slu_tr"
        Me.c_slu_tr.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_slu_tr.NumReadOnly = True
        Me.c_slu_tr.Size = New System.Drawing.Size(157, 20)
        Me.c_slu_tr.TabIndex = 18
        '
        'c_slu_tipo
        '
        Me.c_slu_tipo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_slu_tipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_slu_tipo.FormattingEnabled = True
        Me.c_slu_tipo.Location = New System.Drawing.Point(30, 19)
        Me.c_slu_tipo.Name = "c_slu_tipo"
        Me.c_slu_tipo.Size = New System.Drawing.Size(210, 21)
        Me.c_slu_tipo.TabIndex = 12
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label13)
        Me.GroupBox2.Controls.Add(Me.c_sle_tr)
        Me.GroupBox2.Controls.Add(Me.c_sle_tipo)
        Me.GroupBox2.Controls.Add(Me.Label6)
        Me.GroupBox2.Controls.Add(Me.c_sle_ag)
        Me.GroupBox2.Controls.Add(Me.c_sle_f0)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.c_sle_tc)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(0, 83)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(246, 151)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Stati limite di esercizio"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Image = CType(resources.GetObject("Label17.Image"), System.Drawing.Image)
        Me.Label17.Location = New System.Drawing.Point(5, 22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(19, 13)
        Me.Label17.TabIndex = 21
        Me.Label17.Text = "    "
        '
        'c_sle_tr
        '
        Me.c_sle_tr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sle_tr.Location = New System.Drawing.Point(82, 46)
        Me.c_sle_tr.Name = "c_sle_tr"
        Me.c_sle_tr.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_sle_tr.NumReadOnly = True
        Me.c_sle_tr.Size = New System.Drawing.Size(158, 20)
        Me.c_sle_tr.TabIndex = 16
        '
        'c_sle_tipo
        '
        Me.c_sle_tipo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sle_tipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_sle_tipo.FormattingEnabled = True
        Me.c_sle_tipo.Location = New System.Drawing.Point(30, 19)
        Me.c_sle_tipo.Name = "c_sle_tipo"
        Me.c_sle_tipo.Size = New System.Drawing.Size(210, 21)
        Me.c_sle_tipo.TabIndex = 13
        '
        'c_sle_ag
        '
        Me.c_sle_ag.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sle_ag.Location = New System.Drawing.Point(82, 72)
        Me.c_sle_ag.Name = "c_sle_ag"
        Me.c_sle_ag.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_sle_ag.NumReadOnly = True
        Me.c_sle_ag.Size = New System.Drawing.Size(158, 20)
        Me.c_sle_ag.TabIndex = 10
        '
        'c_sle_f0
        '
        Me.c_sle_f0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sle_f0.Location = New System.Drawing.Point(82, 98)
        Me.c_sle_f0.Name = "c_sle_f0"
        Me.c_sle_f0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_sle_f0.NumReadOnly = True
        Me.c_sle_f0.Size = New System.Drawing.Size(158, 20)
        Me.c_sle_f0.TabIndex = 11
        '
        'c_sle_tc
        '
        Me.c_sle_tc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sle_tc.Location = New System.Drawing.Point(82, 124)
        Me.c_sle_tc.Name = "c_sle_tc"
        Me.c_sle_tc.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_sle_tc.NumReadOnly = True
        Me.c_sle_tc.Size = New System.Drawing.Size(158, 20)
        Me.c_sle_tc.TabIndex = 12
        '
        'c_vn
        '
        Me.c_vn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_vn.Location = New System.Drawing.Point(119, 5)
        Me.c_vn.Name = "c_vn"
        Me.c_vn.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_vn.Size = New System.Drawing.Size(120, 20)
        Me.c_vn.TabIndex = 12
        '
        'c_cu
        '
        Me.c_cu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cu.FormattingEnabled = True
        Me.c_cu.Location = New System.Drawing.Point(118, 30)
        Me.c_cu.Name = "c_cu"
        Me.c_cu.Size = New System.Drawing.Size(121, 21)
        Me.c_cu.TabIndex = 15
        '
        'c_web
        '
        Me.c_web.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_web.Location = New System.Drawing.Point(0, 0)
        Me.c_web.MinimumSize = New System.Drawing.Size(20, 20)
        Me.c_web.Name = "c_web"
        Me.c_web.Size = New System.Drawing.Size(288, 249)
        Me.c_web.TabIndex = 17
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel3, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 243.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(504, 544)
        Me.TableLayoutPanel1.TabIndex = 18
        '
        'Panel3
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel3, 2)
        Me.Panel3.Controls.Add(Me.c_split)
        Me.Panel3.Controls.Add(Me.FlowLayoutPanel1)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 246)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(498, 295)
        Me.Panel3.TabIndex = 19
        '
        'c_split
        '
        Me.c_split.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_split.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_split.Location = New System.Drawing.Point(0, 46)
        Me.c_split.Name = "c_split"
        '
        'c_split.Panel1
        '
        Me.c_split.Panel1.Controls.Add(Me.c_cad)
        '
        'c_split.Panel2
        '
        Me.c_split.Panel2.Controls.Add(Me.c_web)
        Me.c_split.Size = New System.Drawing.Size(498, 249)
        Me.c_split.SplitterDistance = 206
        Me.c_split.TabIndex = 19
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 0)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(206, 249)
        Me.c_cad.TabIndex = 0
        '
        'c_web_att
        '
        Me.c_web_att.AutoSize = True
        Me.c_web_att.Location = New System.Drawing.Point(61, 3)
        Me.c_web_att.Name = "c_web_att"
        Me.c_web_att.Size = New System.Drawing.Size(348, 17)
        Me.c_web_att.TabIndex = 18
        Me.c_web_att.Text = "Mappa (solo a titolo informativo - necessario collegamento a internet)"
        Me.c_tip.SetToolTip(Me.c_web_att, "Visualizza la mappa del terrritorio circostante le coordinate specificate")
        Me.c_web_att.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.c_vr)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.c_cou)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.GroupBox2)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.c_vn)
        Me.Panel2.Controls.Add(Me.c_cu)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(255, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(246, 237)
        Me.Panel2.TabIndex = 1
        '
        'c_vr
        '
        Me.c_vr.Location = New System.Drawing.Point(141, 57)
        Me.c_vr.Name = "c_vr"
        Me.c_vr.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Nessuno, 1.0R)
        Me.c_vr.NumReadOnly = True
        Me.c_vr.Size = New System.Drawing.Size(70, 20)
        Me.c_vr.TabIndex = 21
        '
        'c_cou
        '
        Me.c_cou.Location = New System.Drawing.Point(47, 57)
        Me.c_cou.Name = "c_cou"
        Me.c_cou.ReadOnly = True
        Me.c_cou.Size = New System.Drawing.Size(60, 20)
        Me.c_cou.TabIndex = 17
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label15)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.c_lon)
        Me.Panel1.Controls.Add(Me.c_lat)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(246, 237)
        Me.Panel1.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Image = CType(resources.GetObject("Label15.Image"), System.Drawing.Image)
        Me.Label15.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label15.Location = New System.Drawing.Point(5, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(140, 13)
        Me.Label15.TabIndex = 12
        Me.Label15.Text = "      Coordinate della località:"
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.AutoSize = True
        Me.FlowLayoutPanel1.Controls.Add(Me.c_txt)
        Me.FlowLayoutPanel1.Controls.Add(Me.c_web_att)
        Me.FlowLayoutPanel1.Controls.Add(Me.c_web_z0)
        Me.FlowLayoutPanel1.Controls.Add(Me.c_web_z1)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(498, 46)
        Me.FlowLayoutPanel1.TabIndex = 20
        '
        'c_web_z0
        '
        Me.c_web_z0.AutoSize = True
        Me.c_web_z0.Location = New System.Drawing.Point(415, 3)
        Me.c_web_z0.Name = "c_web_z0"
        Me.c_web_z0.Size = New System.Drawing.Size(67, 17)
        Me.c_web_z0.TabIndex = 19
        Me.c_web_z0.Text = "Dettaglio"
        Me.c_tip.SetToolTip(Me.c_web_z0, "Livello iniziale di zoom per la mappa")
        Me.c_web_z0.UseVisualStyleBackColor = True
        '
        'c_web_z1
        '
        Me.c_web_z1.AutoSize = True
        Me.c_web_z1.Checked = True
        Me.c_web_z1.Location = New System.Drawing.Point(3, 26)
        Me.c_web_z1.Name = "c_web_z1"
        Me.c_web_z1.Size = New System.Drawing.Size(61, 17)
        Me.c_web_z1.TabIndex = 20
        Me.c_web_z1.TabStop = True
        Me.c_web_z1.Text = "Globale"
        Me.c_tip.SetToolTip(Me.c_web_z1, "Livello iniziale di zoom per la mappa")
        Me.c_web_z1.UseVisualStyleBackColor = True
        '
        'CtrNorNTC14gen08ReticoloParametriSpettrali
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "CtrNorNTC14gen08ReticoloParametriSpettrali"
        Me.Size = New System.Drawing.Size(504, 544)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.c_split.Panel1.ResumeLayout(False)
        Me.c_split.Panel2.ResumeLayout(False)
        Me.c_split.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_lon As MideVan.CtrNumero
    Friend WithEvents c_lat As MideVan.CtrNumero
    Friend WithEvents c_slu_ag As MideVan.CtrNumero
    Friend WithEvents c_slu_f0 As MideVan.CtrNumero
    Friend WithEvents c_slu_tc As MideVan.CtrNumero
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_txt As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_sle_ag As MideVan.CtrNumero
    Friend WithEvents c_sle_f0 As MideVan.CtrNumero
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_sle_tc As MideVan.CtrNumero
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_slu_tipo As System.Windows.Forms.ComboBox
    Friend WithEvents c_sle_tipo As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents c_vn As MideVan.CtrNumero
    Friend WithEvents c_cu As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents c_web As System.Windows.Forms.WebBrowser
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents c_web_att As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents c_cou As System.Windows.Forms.TextBox
    Friend WithEvents c_vr As MideVan.CtrNumero
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents c_slu_tr As MideVan.CtrNumero
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents c_sle_tr As MideVan.CtrNumero
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents c_split As System.Windows.Forms.SplitContainer
    Friend WithEvents c_cad As MideVan.CtrMiniCad
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents c_web_z0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_web_z1 As System.Windows.Forms.RadioButton

End Class
