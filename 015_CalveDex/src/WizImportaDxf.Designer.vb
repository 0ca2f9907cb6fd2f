<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WizImportaDxf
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WizImportaDxf))
        Me.c_nf = New System.Windows.Forms.TextBox()
        Me.c_bt_apri = New System.Windows.Forms.Button()
        Me.c_bt_leggi = New System.Windows.Forms.Button()
        Me.c_csa = New System.Windows.Forms.CheckBox()
        Me.c_iobsv = New System.Windows.Forms.CheckBox()
        Me.c_csv = New System.Windows.Forms.NumericUpDown()
        Me.c_isps0 = New System.Windows.Forms.RadioButton()
        Me.c_isps1 = New System.Windows.Forms.RadioButton()
        Me.c_isps2 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.c_isuc = New System.Windows.Forms.CheckBox()
        Me.c_isvc = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.c_isicivnv = New System.Windows.Forms.NumericUpDown()
        Me.c_isicivc = New System.Windows.Forms.ComboBox()
        Me.c_isnvv = New System.Windows.Forms.NumericUpDown()
        Me.c_isiciunv = New System.Windows.Forms.CheckBox()
        Me.c_isiciuc = New System.Windows.Forms.CheckBox()
        Me.c_isici = New System.Windows.Forms.CheckBox()
        Me.c_isnvf = New System.Windows.Forms.CheckBox()
        Me.c_splcon0 = New System.Windows.Forms.SplitContainer()
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.c_pancol0 = New MideVan.CtrPanColonna()
        Me.c_panten0 = New MideVan.CtrPanTendina()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.c_isul = New System.Windows.Forms.CheckBox()
        Me.c_isvl = New System.Windows.Forms.ComboBox()
        Me.c_isussr = New System.Windows.Forms.CheckBox()
        Me.c_panten1 = New MideVan.CtrPanTendina()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.c_icul = New System.Windows.Forms.CheckBox()
        Me.c_icvl = New System.Windows.Forms.ComboBox()
        Me.c_icuc = New System.Windows.Forms.CheckBox()
        Me.c_ic = New System.Windows.Forms.CheckBox()
        Me.c_icvc = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.c_icsc0 = New System.Windows.Forms.RadioButton()
        Me.c_icsc2 = New System.Windows.Forms.RadioButton()
        Me.c_icsc1 = New System.Windows.Forms.RadioButton()
        Me.c_teb = New System.Windows.Forms.CheckBox()
        Me.c_ndc = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_sez = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.c_trlun = New MideVan.CtrNumero()
        Me.c_cauva = New System.Windows.Forms.CheckBox()
        Me.c_cavva = New MideVan.CtrNumero()
        Me.c_caupe = New System.Windows.Forms.CheckBox()
        Me.c_cavpe = New MideVan.CtrNumero()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_trvdx = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_trvsx = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_rscc = New System.Windows.Forms.CheckBox()
        Me.c_img_trave = New MideVan.CtrPanMappaImmagine()
        Me.c_bt_de = New System.Windows.Forms.Button()
        Me.c_bt_annulla = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_ofd = New System.Windows.Forms.OpenFileDialog()
        Me.c_dt = New System.Windows.Forms.CheckBox()
        Me.c_pgio = New System.Windows.Forms.CheckBox()
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.c_csv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.c_isicivnv, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_isnvv, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_splcon0.Panel1.SuspendLayout()
        Me.c_splcon0.Panel2.SuspendLayout()
        Me.c_splcon0.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_pancol0.SuspendLayout()
        Me.c_panten0.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.c_panten1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.c_ndc, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_nf
        '
        Me.c_nf.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nf.Location = New System.Drawing.Point(12, 23)
        Me.c_nf.Name = "c_nf"
        Me.c_nf.Size = New System.Drawing.Size(341, 20)
        Me.c_nf.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_nf, "File .DXF da cui vengono letti i dati.")
        '
        'c_bt_apri
        '
        Me.c_bt_apri.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_apri.Image = CType(resources.GetObject("c_bt_apri.Image"), System.Drawing.Image)
        Me.c_bt_apri.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_apri.Location = New System.Drawing.Point(359, 21)
        Me.c_bt_apri.Name = "c_bt_apri"
        Me.c_bt_apri.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_apri.TabIndex = 1
        Me.c_bt_apri.Text = "    Apri..."
        Me.c_tip.SetToolTip(Me.c_bt_apri, "Sceglie un file .DXF da cui leggere i dati.")
        Me.c_bt_apri.UseVisualStyleBackColor = True
        '
        'c_bt_leggi
        '
        Me.c_bt_leggi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_leggi.Image = CType(resources.GetObject("c_bt_leggi.Image"), System.Drawing.Image)
        Me.c_bt_leggi.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_leggi.Location = New System.Drawing.Point(440, 21)
        Me.c_bt_leggi.Name = "c_bt_leggi"
        Me.c_bt_leggi.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_leggi.TabIndex = 2
        Me.c_bt_leggi.Text = "    Carica"
        Me.c_tip.SetToolTip(Me.c_bt_leggi, "Rilegge il file .DXF selezionato, secondo le opzioni impostate." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Le sezioni e le posizioni dei c" & _
                "avi calcolate, sono rappresentate nell'area centrale della finestra.")
        Me.c_bt_leggi.UseVisualStyleBackColor = True
        '
        'c_csa
        '
        Me.c_csa.AutoSize = True
        Me.c_csa.Checked = True
        Me.c_csa.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_csa.Location = New System.Drawing.Point(8, 5)
        Me.c_csa.Name = "c_csa"
        Me.c_csa.Size = New System.Drawing.Size(161, 17)
        Me.c_csa.TabIndex = 3
        Me.c_csa.Text = "Applica coefficiente di scala:"
        Me.c_tip.SetToolTip(Me.c_csa, "Le coordinate lette dal file .DXF vengono moltiplicate per questo coefficiente.")
        Me.c_csa.UseVisualStyleBackColor = True
        '
        'c_iobsv
        '
        Me.c_iobsv.AutoSize = True
        Me.c_iobsv.Checked = True
        Me.c_iobsv.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_iobsv.Location = New System.Drawing.Point(8, 51)
        Me.c_iobsv.Name = "c_iobsv"
        Me.c_iobsv.Size = New System.Drawing.Size(249, 17)
        Me.c_iobsv.TabIndex = 4
        Me.c_iobsv.Text = "Imposta origine in basso con simmetria verticale"
        Me.c_tip.SetToolTip(Me.c_iobsv, resources.GetString("c_iobsv.ToolTip"))
        Me.c_iobsv.UseVisualStyleBackColor = True
        '
        'c_csv
        '
        Me.c_csv.DecimalPlaces = 3
        Me.c_csv.Location = New System.Drawing.Point(198, 4)
        Me.c_csv.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.c_csv.Name = "c_csv"
        Me.c_csv.Size = New System.Drawing.Size(59, 20)
        Me.c_csv.TabIndex = 5
        Me.c_tip.SetToolTip(Me.c_csv, "Coefficiente di scala.")
        Me.c_csv.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'c_isps0
        '
        Me.c_isps0.AutoSize = True
        Me.c_isps0.Location = New System.Drawing.Point(6, 19)
        Me.c_isps0.Name = "c_isps0"
        Me.c_isps0.Size = New System.Drawing.Size(87, 17)
        Me.c_isps0.TabIndex = 0
        Me.c_isps0.Text = "Solo polilinee"
        Me.c_tip.SetToolTip(Me.c_isps0, "Considera tra le possibili sezioni soltanto i contorni chiusi formati da polilinee" & _
                ".")
        Me.c_isps0.UseVisualStyleBackColor = True
        '
        'c_isps1
        '
        Me.c_isps1.AutoSize = True
        Me.c_isps1.Location = New System.Drawing.Point(6, 42)
        Me.c_isps1.Name = "c_isps1"
        Me.c_isps1.Size = New System.Drawing.Size(91, 17)
        Me.c_isps1.TabIndex = 1
        Me.c_isps1.Text = "Solo segmenti"
        Me.c_tip.SetToolTip(Me.c_isps1, "Considera tra le possibili sezioni soltanto i contorni chiusi formati da segmenti " & _
                "collegati.")
        Me.c_isps1.UseVisualStyleBackColor = True
        '
        'c_isps2
        '
        Me.c_isps2.AutoSize = True
        Me.c_isps2.Checked = True
        Me.c_isps2.Location = New System.Drawing.Point(6, 65)
        Me.c_isps2.Name = "c_isps2"
        Me.c_isps2.Size = New System.Drawing.Size(118, 17)
        Me.c_isps2.TabIndex = 2
        Me.c_isps2.TabStop = True
        Me.c_isps2.Text = "Polilinee e segmenti"
        Me.c_tip.SetToolTip(Me.c_isps2, "Considera tra le possibili sezioni soltanto i contorni chiusi formati da polilinee" & _
                " e i contorni chiusi formati da segmenti collegati.")
        Me.c_isps2.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.c_isps0)
        Me.GroupBox3.Controls.Add(Me.c_isps2)
        Me.GroupBox3.Controls.Add(Me.c_isps1)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(132, 97)
        Me.GroupBox3.TabIndex = 3
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Opzioni disegno"
        '
        'c_isuc
        '
        Me.c_isuc.AutoSize = True
        Me.c_isuc.Location = New System.Drawing.Point(141, 53)
        Me.c_isuc.Name = "c_isuc"
        Me.c_isuc.Size = New System.Drawing.Size(56, 17)
        Me.c_isuc.TabIndex = 3
        Me.c_isuc.Text = "Colore"
        Me.c_tip.SetToolTip(Me.c_isuc, "Se selezionato, considera soltanto le entità geometriche aventi il colore specifi" & _
                "cato.")
        Me.c_isuc.UseVisualStyleBackColor = True
        '
        'c_isvc
        '
        Me.c_isvc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_isvc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_isvc.FormattingEnabled = True
        Me.c_isvc.Location = New System.Drawing.Point(141, 76)
        Me.c_isvc.Name = "c_isvc"
        Me.c_isvc.Size = New System.Drawing.Size(113, 21)
        Me.c_isvc.TabIndex = 2
        Me.c_tip.SetToolTip(Me.c_isvc, "Selezionare un colore.")
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox5.Controls.Add(Me.c_isicivnv)
        Me.GroupBox5.Controls.Add(Me.c_isicivc)
        Me.GroupBox5.Controls.Add(Me.c_isnvv)
        Me.GroupBox5.Controls.Add(Me.c_isiciunv)
        Me.GroupBox5.Controls.Add(Me.c_isiciuc)
        Me.GroupBox5.Controls.Add(Me.c_isici)
        Me.GroupBox5.Controls.Add(Me.c_isnvf)
        Me.GroupBox5.Location = New System.Drawing.Point(3, 106)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(251, 119)
        Me.GroupBox5.TabIndex = 5
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Opzioni vertici"
        '
        'c_isicivnv
        '
        Me.c_isicivnv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_isicivnv.Location = New System.Drawing.Point(186, 92)
        Me.c_isicivnv.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.c_isicivnv.Name = "c_isicivnv"
        Me.c_isicivnv.Size = New System.Drawing.Size(59, 20)
        Me.c_isicivnv.TabIndex = 8
        Me.c_tip.SetToolTip(Me.c_isicivnv, "Selezionare il numero di vertici.")
        Me.c_isicivnv.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'c_isicivc
        '
        Me.c_isicivc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_isicivc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_isicivc.FormattingEnabled = True
        Me.c_isicivc.Location = New System.Drawing.Point(144, 65)
        Me.c_isicivc.Name = "c_isicivc"
        Me.c_isicivc.Size = New System.Drawing.Size(101, 21)
        Me.c_isicivc.TabIndex = 7
        Me.c_tip.SetToolTip(Me.c_isicivc, "Selezionare un colore.")
        '
        'c_isnvv
        '
        Me.c_isnvv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_isnvv.Location = New System.Drawing.Point(186, 18)
        Me.c_isnvv.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.c_isnvv.Name = "c_isnvv"
        Me.c_isnvv.Size = New System.Drawing.Size(59, 20)
        Me.c_isnvv.TabIndex = 6
        Me.c_tip.SetToolTip(Me.c_isnvv, "Selezionare il numero di vertici.")
        Me.c_isnvv.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'c_isiciunv
        '
        Me.c_isiciunv.AutoSize = True
        Me.c_isiciunv.Location = New System.Drawing.Point(27, 93)
        Me.c_isiciunv.Name = "c_isiciunv"
        Me.c_isiciunv.Size = New System.Drawing.Size(132, 17)
        Me.c_isiciunv.TabIndex = 3
        Me.c_isiciunv.Text = "Numero di vertici fisso:"
        Me.c_tip.SetToolTip(Me.c_isiciunv, "Considera tra le possibili sezioni soltanto i contorni chiusi aventi il numero ind" & _
                "icato di vertici.")
        Me.c_isiciunv.UseVisualStyleBackColor = True
        '
        'c_isiciuc
        '
        Me.c_isiciuc.AutoSize = True
        Me.c_isiciuc.Location = New System.Drawing.Point(27, 67)
        Me.c_isiciuc.Name = "c_isiciuc"
        Me.c_isiciuc.Size = New System.Drawing.Size(59, 17)
        Me.c_isiciuc.TabIndex = 2
        Me.c_isiciuc.Text = "Colore:"
        Me.c_tip.SetToolTip(Me.c_isiciuc, "Se selezionato, considera soltanto le entità geometriche aventi il colore specifi" & _
                "cato.")
        Me.c_isiciuc.UseVisualStyleBackColor = True
        '
        'c_isici
        '
        Me.c_isici.AutoSize = True
        Me.c_isici.Location = New System.Drawing.Point(6, 44)
        Me.c_isici.Name = "c_isici"
        Me.c_isici.Size = New System.Drawing.Size(124, 17)
        Me.c_isici.TabIndex = 1
        Me.c_isici.Text = "Leggi contorni interni"
        Me.c_tip.SetToolTip(Me.c_isici, "Stabilisce se cercare dei contorni interni alla sezione attuale, per formare dei " & _
                "fori.")
        Me.c_isici.UseVisualStyleBackColor = True
        '
        'c_isnvf
        '
        Me.c_isnvf.AutoSize = True
        Me.c_isnvf.Location = New System.Drawing.Point(6, 19)
        Me.c_isnvf.Name = "c_isnvf"
        Me.c_isnvf.Size = New System.Drawing.Size(129, 17)
        Me.c_isnvf.TabIndex = 0
        Me.c_isnvf.Text = "Numero di vertici fisso"
        Me.c_tip.SetToolTip(Me.c_isnvf, "Considera tra le possibili sezioni soltanto i contorni chiusi aventi il numero ind" & _
                "icato di vertici.")
        Me.c_isnvf.UseVisualStyleBackColor = True
        '
        'c_splcon0
        '
        Me.c_splcon0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_splcon0.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.c_splcon0.Location = New System.Drawing.Point(12, 106)
        Me.c_splcon0.Name = "c_splcon0"
        '
        'c_splcon0.Panel1
        '
        Me.c_splcon0.Panel1.Controls.Add(Me.c_cad)
        '
        'c_splcon0.Panel2
        '
        Me.c_splcon0.Panel2.AutoScroll = True
        Me.c_splcon0.Panel2.Controls.Add(Me.c_pancol0)
        Me.c_splcon0.Size = New System.Drawing.Size(778, 440)
        Me.c_splcon0.SplitterDistance = 508
        Me.c_splcon0.TabIndex = 8
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadMarginiColoreSfondo = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_cad.CadMarginiDisegnoPixel = 8
        Me.c_cad.CadMarginiPixel = 12
        Me.c_cad.CadMarginiTestoPixel = 10
        Me.c_cad.CadModoMargini = MideVan.CtrMiniCad.ModoMargini.Righello
        Me.c_cad.CadNodiAttivi = True
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.CadTrappolaAttiva = True
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 0)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(508, 440)
        Me.c_cad.TabIndex = 2
        '
        'c_pancol0
        '
        Me.c_pancol0.AutoSize = True
        Me.c_pancol0.Controls.Add(Me.c_panten0)
        Me.c_pancol0.Controls.Add(Me.c_panten1)
        Me.c_pancol0.Location = New System.Drawing.Point(3, 3)
        Me.c_pancol0.Name = "c_pancol0"
        Me.c_pancol0.Size = New System.Drawing.Size(263, 434)
        Me.c_pancol0.TabIndex = 3
        '
        'c_panten0
        '
        Me.c_panten0.Controls.Add(Me.Panel3)
        Me.c_panten0.Location = New System.Drawing.Point(3, 3)
        Me.c_panten0.Name = "c_panten0"
        Me.c_panten0.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten0.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten0.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten0.PanTitolo = "Sezione"
        Me.c_panten0.Size = New System.Drawing.Size(257, 272)
        Me.c_panten0.TabIndex = 6
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.c_isul)
        Me.Panel3.Controls.Add(Me.c_isvl)
        Me.Panel3.Controls.Add(Me.c_isuc)
        Me.Panel3.Controls.Add(Me.c_isussr)
        Me.Panel3.Controls.Add(Me.c_isvc)
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Controls.Add(Me.GroupBox5)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 20)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(257, 252)
        Me.Panel3.TabIndex = 3
        '
        'c_isul
        '
        Me.c_isul.AutoSize = True
        Me.c_isul.Location = New System.Drawing.Point(141, 3)
        Me.c_isul.Name = "c_isul"
        Me.c_isul.Size = New System.Drawing.Size(56, 17)
        Me.c_isul.TabIndex = 7
        Me.c_isul.Text = "Livello"
        Me.c_tip.SetToolTip(Me.c_isul, "Se selezionato, considera soltanto le entità geometriche situate su uno specifico" & _
                " livello (layer).")
        Me.c_isul.UseVisualStyleBackColor = True
        '
        'c_isvl
        '
        Me.c_isvl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_isvl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_isvl.FormattingEnabled = True
        Me.c_isvl.Location = New System.Drawing.Point(141, 26)
        Me.c_isvl.Name = "c_isvl"
        Me.c_isvl.Size = New System.Drawing.Size(113, 21)
        Me.c_isvl.TabIndex = 4
        Me.c_tip.SetToolTip(Me.c_isvl, "Selezionare un livello.")
        '
        'c_isussr
        '
        Me.c_isussr.AutoSize = True
        Me.c_isussr.Checked = True
        Me.c_isussr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_isussr.Location = New System.Drawing.Point(9, 231)
        Me.c_isussr.Name = "c_isussr"
        Me.c_isussr.Size = New System.Drawing.Size(181, 17)
        Me.c_isussr.TabIndex = 6
        Me.c_isussr.Text = "Unisci segmenti sulla stessa retta"
        Me.c_tip.SetToolTip(Me.c_isussr, "Se selezionato, elimina i vertici ridondanti situati all'interno di un segmento r" & _
                "ettilineo, e mantiene soltanto i vertici estremi.")
        Me.c_isussr.UseVisualStyleBackColor = True
        '
        'c_panten1
        '
        Me.c_panten1.Controls.Add(Me.Panel2)
        Me.c_panten1.Location = New System.Drawing.Point(3, 281)
        Me.c_panten1.Name = "c_panten1"
        Me.c_panten1.PanColoreSfondoTitolo0 = System.Drawing.Color.FromArgb(CType(CType(206, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.c_panten1.PanColoreSfondoTitolo1 = System.Drawing.Color.White
        Me.c_panten1.PanColoreTestoTitolo = System.Drawing.Color.Black
        Me.c_panten1.PanTitolo = "Cavi"
        Me.c_panten1.Size = New System.Drawing.Size(257, 150)
        Me.c_panten1.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.c_icul)
        Me.Panel2.Controls.Add(Me.c_icvl)
        Me.Panel2.Controls.Add(Me.c_icuc)
        Me.Panel2.Controls.Add(Me.c_ic)
        Me.Panel2.Controls.Add(Me.c_icvc)
        Me.Panel2.Controls.Add(Me.GroupBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 20)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(257, 130)
        Me.Panel2.TabIndex = 8
        '
        'c_icul
        '
        Me.c_icul.AutoSize = True
        Me.c_icul.Location = New System.Drawing.Point(141, 29)
        Me.c_icul.Name = "c_icul"
        Me.c_icul.Size = New System.Drawing.Size(56, 17)
        Me.c_icul.TabIndex = 8
        Me.c_icul.Text = "Livello"
        Me.c_tip.SetToolTip(Me.c_icul, "Se selezionato, considera soltanto le entità geometriche situate su uno specifico" & _
                " livello (layer).")
        Me.c_icul.UseVisualStyleBackColor = True
        '
        'c_icvl
        '
        Me.c_icvl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_icvl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_icvl.FormattingEnabled = True
        Me.c_icvl.Location = New System.Drawing.Point(141, 52)
        Me.c_icvl.Name = "c_icvl"
        Me.c_icvl.Size = New System.Drawing.Size(113, 21)
        Me.c_icvl.TabIndex = 7
        Me.c_tip.SetToolTip(Me.c_icvl, "Selezionare un livello.")
        '
        'c_icuc
        '
        Me.c_icuc.AutoSize = True
        Me.c_icuc.Location = New System.Drawing.Point(141, 79)
        Me.c_icuc.Name = "c_icuc"
        Me.c_icuc.Size = New System.Drawing.Size(56, 17)
        Me.c_icuc.TabIndex = 3
        Me.c_icuc.Text = "Colore"
        Me.c_tip.SetToolTip(Me.c_icuc, "Se selezionato, considera soltanto le entità geometriche aventi il colore specifi" & _
                "cato.")
        Me.c_icuc.UseVisualStyleBackColor = True
        '
        'c_ic
        '
        Me.c_ic.AutoSize = True
        Me.c_ic.Location = New System.Drawing.Point(9, 3)
        Me.c_ic.Name = "c_ic"
        Me.c_ic.Size = New System.Drawing.Size(84, 17)
        Me.c_ic.TabIndex = 6
        Me.c_ic.Text = "Importa cavi"
        Me.c_tip.SetToolTip(Me.c_ic, "Stabilisce se leggere le posizioni dei cavi.")
        Me.c_ic.UseVisualStyleBackColor = True
        '
        'c_icvc
        '
        Me.c_icvc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_icvc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_icvc.FormattingEnabled = True
        Me.c_icvc.Location = New System.Drawing.Point(141, 102)
        Me.c_icvc.Name = "c_icvc"
        Me.c_icvc.Size = New System.Drawing.Size(113, 21)
        Me.c_icvc.TabIndex = 2
        Me.c_tip.SetToolTip(Me.c_icvc, "Selezionare un colore.")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.c_icsc0)
        Me.GroupBox1.Controls.Add(Me.c_icsc2)
        Me.GroupBox1.Controls.Add(Me.c_icsc1)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 26)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(132, 97)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Opzioni disegno"
        '
        'c_icsc0
        '
        Me.c_icsc0.AutoSize = True
        Me.c_icsc0.Location = New System.Drawing.Point(6, 19)
        Me.c_icsc0.Name = "c_icsc0"
        Me.c_icsc0.Size = New System.Drawing.Size(88, 17)
        Me.c_icsc0.TabIndex = 0
        Me.c_icsc0.Text = "Solo crocette"
        Me.c_tip.SetToolTip(Me.c_icsc0, "Considera tra le possibili posizioni dei cavi soltanto i segmenti che si intersec" & _
                "ano formando una croce.")
        Me.c_icsc0.UseVisualStyleBackColor = True
        '
        'c_icsc2
        '
        Me.c_icsc2.AutoSize = True
        Me.c_icsc2.Checked = True
        Me.c_icsc2.Location = New System.Drawing.Point(6, 65)
        Me.c_icsc2.Name = "c_icsc2"
        Me.c_icsc2.Size = New System.Drawing.Size(106, 17)
        Me.c_icsc2.TabIndex = 2
        Me.c_icsc2.TabStop = True
        Me.c_icsc2.Text = "Crocette e cerchi"
        Me.c_tip.SetToolTip(Me.c_icsc2, "Considera tra le possibili posizioni dei cavi soltanto i segmenti che si interseca" & _
                "no formando una croce e i centri dei cerchi.")
        Me.c_icsc2.UseVisualStyleBackColor = True
        '
        'c_icsc1
        '
        Me.c_icsc1.AutoSize = True
        Me.c_icsc1.Location = New System.Drawing.Point(6, 42)
        Me.c_icsc1.Name = "c_icsc1"
        Me.c_icsc1.Size = New System.Drawing.Size(78, 17)
        Me.c_icsc1.TabIndex = 1
        Me.c_icsc1.Text = "Solo cerchi"
        Me.c_tip.SetToolTip(Me.c_icsc1, "Considera tra le possibili posizioni dei cavi soltanto i centri dei cerchi.")
        Me.c_icsc1.UseVisualStyleBackColor = True
        '
        'c_teb
        '
        Me.c_teb.AutoSize = True
        Me.c_teb.Checked = True
        Me.c_teb.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_teb.Location = New System.Drawing.Point(8, 74)
        Me.c_teb.Name = "c_teb"
        Me.c_teb.Size = New System.Drawing.Size(224, 17)
        Me.c_teb.TabIndex = 9
        Me.c_teb.Text = "Trascura gli elementi all'interno dei blocchi"
        Me.c_tip.SetToolTip(Me.c_teb, "Nella lettura del file .DXF, trascura gli elementi geometrici interni ai blocchi " & _
                "o ai riferimenti ai blocchi.")
        Me.c_teb.UseVisualStyleBackColor = True
        '
        'c_ndc
        '
        Me.c_ndc.Location = New System.Drawing.Point(198, 27)
        Me.c_ndc.Maximum = New Decimal(New Integer() {16, 0, 0, 0})
        Me.c_ndc.Name = "c_ndc"
        Me.c_ndc.Size = New System.Drawing.Size(59, 20)
        Me.c_ndc.TabIndex = 11
        Me.c_tip.SetToolTip(Me.c_ndc, "Le coordinate lette dal file .DXF vengono arrotondate a questo numero di cifre de" & _
                "cimali.")
        Me.c_ndc.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(181, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Numero di decimali per le coordinate:"
        '
        'c_sez
        '
        Me.c_sez.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_sez.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_sez.FormattingEnabled = True
        Me.c_sez.Location = New System.Drawing.Point(12, 79)
        Me.c_sez.Name = "c_sez"
        Me.c_sez.Size = New System.Drawing.Size(503, 21)
        Me.c_sez.TabIndex = 13
        Me.c_tip.SetToolTip(Me.c_sez, resources.GetString("c_sez.ToolTip"))
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(342, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Nel file sono state trovate le seguenti sezioni: scegliere quale importare."
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.c_csa)
        Me.Panel1.Controls.Add(Me.c_iobsv)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.c_csv)
        Me.Panel1.Controls.Add(Me.c_ndc)
        Me.Panel1.Controls.Add(Me.c_teb)
        Me.Panel1.Location = New System.Drawing.Point(527, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(263, 94)
        Me.Panel1.TabIndex = 15
        '
        'GroupBox6
        '
        Me.GroupBox6.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox6.Controls.Add(Me.Panel4)
        Me.GroupBox6.Controls.Add(Me.c_img_trave)
        Me.GroupBox6.Location = New System.Drawing.Point(12, 551)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(778, 178)
        Me.GroupBox6.TabIndex = 16
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Opzioni per step, condizioni di carico, casi di carico"
        '
        'Panel4
        '
        Me.Panel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel4.Controls.Add(Me.c_pgio)
        Me.Panel4.Controls.Add(Me.c_trlun)
        Me.Panel4.Controls.Add(Me.c_cauva)
        Me.Panel4.Controls.Add(Me.c_cavva)
        Me.Panel4.Controls.Add(Me.c_caupe)
        Me.Panel4.Controls.Add(Me.c_cavpe)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.c_trvdx)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.c_trvsx)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.c_rscc)
        Me.Panel4.Location = New System.Drawing.Point(555, 19)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(217, 153)
        Me.Panel4.TabIndex = 2
        '
        'c_trlun
        '
        Me.c_trlun.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_trlun.Location = New System.Drawing.Point(114, 26)
        Me.c_trlun.Name = "c_trlun"
        Me.c_trlun.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_trlun.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_trlun.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_trlun.Size = New System.Drawing.Size(100, 20)
        Me.c_trlun.TabIndex = 16
        '
        'c_cauva
        '
        Me.c_cauva.AutoSize = True
        Me.c_cauva.Location = New System.Drawing.Point(6, 132)
        Me.c_cauva.Name = "c_cauva"
        Me.c_cauva.Size = New System.Drawing.Size(82, 17)
        Me.c_cauva.TabIndex = 15
        Me.c_cauva.Text = "Variabili Q ="
        Me.c_tip.SetToolTip(Me.c_cauva, "Stabilisce se predisporre un carico uniformemente distribuito," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di tipo variabile.")
        Me.c_cauva.UseVisualStyleBackColor = True
        '
        'c_cavva
        '
        Me.c_cavva.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cavva.Location = New System.Drawing.Point(114, 129)
        Me.c_cavva.Name = "c_cavva"
        Me.c_cavva.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.CaricoLineare, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cavva.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_cavva.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_cavva.Size = New System.Drawing.Size(100, 20)
        Me.c_cavva.TabIndex = 14
        '
        'c_caupe
        '
        Me.c_caupe.AutoSize = True
        Me.c_caupe.Location = New System.Drawing.Point(6, 106)
        Me.c_caupe.Name = "c_caupe"
        Me.c_caupe.Size = New System.Drawing.Size(98, 17)
        Me.c_caupe.TabIndex = 13
        Me.c_caupe.Text = "Permanenti P ="
        Me.c_tip.SetToolTip(Me.c_caupe, "Stabilisce se predisporre un carico uniformemente distribuito," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "di tipo permanente.")
        Me.c_caupe.UseVisualStyleBackColor = True
        '
        'c_cavpe
        '
        Me.c_cavpe.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cavpe.Location = New System.Drawing.Point(114, 103)
        Me.c_cavpe.Name = "c_cavpe"
        Me.c_cavpe.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.CaricoLineare, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_cavpe.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_cavpe.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_cavpe.Size = New System.Drawing.Size(100, 20)
        Me.c_cavpe.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 80)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(77, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Appoggio Dx ="
        Me.c_tip.SetToolTip(Me.Label5, "Distanza dell'appoggio destro dal bordo esterno.")
        '
        'c_trvdx
        '
        Me.c_trvdx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_trvdx.Location = New System.Drawing.Point(114, 77)
        Me.c_trvdx.Name = "c_trvdx"
        Me.c_trvdx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_trvdx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_trvdx.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_trvdx.Size = New System.Drawing.Size(100, 20)
        Me.c_trvdx.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 54)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Appoggio Sx ="
        Me.c_tip.SetToolTip(Me.Label4, "Distanza dell'appoggio sinistro dal bordo esterno.")
        '
        'c_trvsx
        '
        Me.c_trvsx.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_trvsx.Location = New System.Drawing.Point(114, 51)
        Me.c_trvsx.Name = "c_trvsx"
        Me.c_trvsx.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_trvsx.NumOpzioni = New MideVan.UMis.OpzTestoNumero(CType(0, MideVan.UMis.OpzTestoNumero.MetodoArrotondamento), 2, 6, -1, 0)
        Me.c_trvsx.NumSegnala = MideVan.CtrNumero.NumTipoSegnalazione.SuSingolaModifica
        Me.c_trvsx.Size = New System.Drawing.Size(100, 20)
        Me.c_trvsx.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 28)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Lunghezza L ="
        Me.c_tip.SetToolTip(Me.Label3, "Lunghezza della trave.")
        '
        'c_rscc
        '
        Me.c_rscc.AutoSize = True
        Me.c_rscc.Checked = True
        Me.c_rscc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_rscc.Location = New System.Drawing.Point(3, 3)
        Me.c_rscc.Name = "c_rscc"
        Me.c_rscc.Size = New System.Drawing.Size(108, 17)
        Me.c_rscc.TabIndex = 1
        Me.c_rscc.Text = "Reset step e casi"
        Me.c_tip.SetToolTip(Me.c_rscc, "Se attivo, causa la ridefinizione di tutte le fasi di verifica della trave." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Opzionalmente vengono i ca" & _
                "richi permanenti e variabili indicati più sotto.")
        Me.c_rscc.UseVisualStyleBackColor = True
        '
        'c_img_trave
        '
        Me.c_img_trave.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_img_trave.BackgroundImage = CType(resources.GetObject("c_img_trave.BackgroundImage"), System.Drawing.Image)
        Me.c_img_trave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.c_img_trave.Location = New System.Drawing.Point(6, 19)
        Me.c_img_trave.Name = "c_img_trave"
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(44, 212), 18, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "Sx", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(838, 212), 18, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "Dx", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(442, 244), 12, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "L", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(902, 16), 12, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "Q", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.c_img_trave.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(902, 48), 12, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 2, "P", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.c_img_trave.Size = New System.Drawing.Size(543, 153)
        Me.c_img_trave.TabIndex = 0
        '
        'c_bt_de
        '
        Me.c_bt_de.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_de.Image = CType(resources.GetObject("c_bt_de.Image"), System.Drawing.Image)
        Me.c_bt_de.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_de.Location = New System.Drawing.Point(502, 735)
        Me.c_bt_de.Name = "c_bt_de"
        Me.c_bt_de.Size = New System.Drawing.Size(92, 23)
        Me.c_bt_de.TabIndex = 19
        Me.c_bt_de.Text = "Default"
        Me.c_bt_de.UseVisualStyleBackColor = True
        '
        'c_bt_annulla
        '
        Me.c_bt_annulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_annulla.Image = CType(resources.GetObject("c_bt_annulla.Image"), System.Drawing.Image)
        Me.c_bt_annulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_annulla.Location = New System.Drawing.Point(698, 735)
        Me.c_bt_annulla.Name = "c_bt_annulla"
        Me.c_bt_annulla.Size = New System.Drawing.Size(92, 23)
        Me.c_bt_annulla.TabIndex = 18
        Me.c_bt_annulla.Text = "  Annulla"
        Me.c_bt_annulla.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(600, 735)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(92, 23)
        Me.c_bt_ok.TabIndex = 17
        Me.c_bt_ok.Text = "OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_ofd
        '
        Me.c_ofd.FileName = "OpenFileDialog1"
        '
        'c_dt
        '
        Me.c_dt.AutoSize = True
        Me.c_dt.Checked = True
        Me.c_dt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_dt.Location = New System.Drawing.Point(374, 60)
        Me.c_dt.Name = "c_dt"
        Me.c_dt.Size = New System.Drawing.Size(89, 17)
        Me.c_dt.TabIndex = 20
        Me.c_dt.Text = "Disegna tutto"
        Me.c_tip.SetToolTip(Me.c_dt, "Stabilisce se disegnare tutti i dati letti dal file .DXF, oppure soltanto la sezio" & _
                "ne principale selezionata.")
        Me.c_dt.UseVisualStyleBackColor = True
        '
        'c_pgio
        '
        Me.c_pgio.AutoSize = True
        Me.c_pgio.Location = New System.Drawing.Point(117, 3)
        Me.c_pgio.Name = "c_pgio"
        Me.c_pgio.Size = New System.Drawing.Size(93, 17)
        Me.c_pgio.TabIndex = 17
        Me.c_pgio.Text = "Getto in opera"
        Me.c_tip.SetToolTip(Me.c_pgio, "Stabilisce se predisporre le fasi di verifica per un getto in opera," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in c.a., collaborante con la trave." & _
                "")
        Me.c_pgio.UseVisualStyleBackColor = True
        '
        'WizImportaDxf
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(802, 770)
        Me.Controls.Add(Me.c_dt)
        Me.Controls.Add(Me.c_bt_de)
        Me.Controls.Add(Me.c_bt_annulla)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.c_sez)
        Me.Controls.Add(Me.c_splcon0)
        Me.Controls.Add(Me.c_bt_leggi)
        Me.Controls.Add(Me.c_bt_apri)
        Me.Controls.Add(Me.c_nf)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WizImportaDxf"
        Me.ShowInTaskbar = False
        Me.Text = "Importa trave da tavola DXF"
        CType(Me.c_csv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        CType(Me.c_isicivnv, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_isnvv, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_splcon0.Panel1.ResumeLayout(False)
        Me.c_splcon0.Panel2.ResumeLayout(False)
        Me.c_splcon0.Panel2.PerformLayout()
        Me.c_splcon0.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_pancol0.ResumeLayout(False)
        Me.c_panten0.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.c_panten1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.c_ndc, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_nf As System.Windows.Forms.TextBox
    Friend WithEvents c_bt_apri As System.Windows.Forms.Button
    Friend WithEvents c_bt_leggi As System.Windows.Forms.Button
    Friend WithEvents c_csa As System.Windows.Forms.CheckBox
    Friend WithEvents c_iobsv As System.Windows.Forms.CheckBox
    Friend WithEvents c_csv As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_isps2 As System.Windows.Forms.RadioButton
    Friend WithEvents c_isps1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_isps0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_isvc As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents c_isnvf As System.Windows.Forms.CheckBox
    Friend WithEvents c_isnvv As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_isiciunv As System.Windows.Forms.CheckBox
    Friend WithEvents c_isiciuc As System.Windows.Forms.CheckBox
    Friend WithEvents c_isici As System.Windows.Forms.CheckBox
    Friend WithEvents c_isicivnv As System.Windows.Forms.NumericUpDown
    Friend WithEvents c_isicivc As System.Windows.Forms.ComboBox
    Friend WithEvents c_splcon0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_pancol0 As MideVan.CtrPanColonna
    Friend WithEvents c_panten0 As MideVan.CtrPanTendina
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents c_panten1 As MideVan.CtrPanTendina
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents c_cad As MideVan.CtrMiniCad
    Friend WithEvents c_icvc As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_icsc0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_icsc2 As System.Windows.Forms.RadioButton
    Friend WithEvents c_icsc1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_isussr As System.Windows.Forms.CheckBox
    Friend WithEvents c_teb As System.Windows.Forms.CheckBox
    Friend WithEvents c_ndc As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_sez As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents c_ic As System.Windows.Forms.CheckBox
    Friend WithEvents c_img_trave As MideVan.CtrPanMappaImmagine
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents c_rscc As System.Windows.Forms.CheckBox
    Friend WithEvents c_cavpe As MideVan.CtrNumero
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_trvdx As MideVan.CtrNumero
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_trvsx As MideVan.CtrNumero
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_bt_de As System.Windows.Forms.Button
    Friend WithEvents c_bt_annulla As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_cauva As System.Windows.Forms.CheckBox
    Friend WithEvents c_cavva As MideVan.CtrNumero
    Friend WithEvents c_caupe As System.Windows.Forms.CheckBox
    Friend WithEvents c_trlun As MideVan.CtrNumero
    Friend WithEvents c_isuc As System.Windows.Forms.CheckBox
    Friend WithEvents c_icuc As System.Windows.Forms.CheckBox
    Friend WithEvents c_isul As System.Windows.Forms.CheckBox
    Friend WithEvents c_isvl As System.Windows.Forms.ComboBox
    Friend WithEvents c_icul As System.Windows.Forms.CheckBox
    Friend WithEvents c_icvl As System.Windows.Forms.ComboBox
    Friend WithEvents c_ofd As System.Windows.Forms.OpenFileDialog
    Friend WithEvents c_dt As System.Windows.Forms.CheckBox
    Friend WithEvents c_pgio As System.Windows.Forms.CheckBox
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
End Class
