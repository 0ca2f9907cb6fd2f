<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrNorNTC17gen18MatAcc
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

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form.
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrNorNTC17gen18MatAcc))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_cla = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_nom = New System.Windows.Forms.TextBox()
        Me.c_tool = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_ftk0 = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_fyk0 = New MideVan.CtrNumero()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.c_es = New MideVan.CtrNumero()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_fyd0 = New MideVan.CtrNumero()
        Me.c_gm0 = New MideVan.CtrNumero()
        Me.c_gm1 = New MideVan.CtrNumero()
        Me.c_gm2 = New MideVan.CtrNumero()
        Me.c_gm3 = New MideVan.CtrNumero()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_ftd0 = New MideVan.CtrNumero()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.c_pv = New MideVan.CtrNumero()
        Me.c_labgm0 = New System.Windows.Forms.Label()
        Me.c_labgm1 = New System.Windows.Forms.Label()
        Me.c_labgm2 = New System.Windows.Forms.Label()
        Me.c_labgm3 = New System.Windows.Forms.Label()
        Me.c_ugm0 = New System.Windows.Forms.RadioButton()
        Me.c_ugm1 = New System.Windows.Forms.RadioButton()
        Me.c_ugm2 = New System.Windows.Forms.RadioButton()
        Me.c_ugm3 = New System.Windows.Forms.RadioButton()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_nu = New MideVan.CtrNumero()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_gs = New MideVan.CtrNumero()
        Me.c_fyk1 = New MideVan.CtrNumero()
        Me.c_ftk1 = New MideVan.CtrNumero()
        Me.c_fyd1 = New MideVan.CtrNumero()
        Me.c_ftd1 = New MideVan.CtrNumero()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_nno = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.c_tp = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Classe"
        Me.c_tool.SetToolTip(Me.Label1, "Classe di resistenza")
        '
        'c_cla
        '
        Me.c_cla.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cla.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cla.FormattingEnabled = True
        Me.c_cla.Location = New System.Drawing.Point(82, 3)
        Me.c_cla.Name = "c_cla"
        Me.c_cla.Size = New System.Drawing.Size(195, 21)
        Me.c_cla.TabIndex = 4
        Me.c_tool.SetToolTip(Me.c_cla, "Classe di resistenza")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(62, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Descrizione"
        Me.c_tool.SetToolTip(Me.Label2, "Descrizione o nome identificativo")
        '
        'c_nom
        '
        Me.c_nom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nom.Location = New System.Drawing.Point(82, 30)
        Me.c_nom.Name = "c_nom"
        Me.c_nom.Size = New System.Drawing.Size(195, 20)
        Me.c_nom.TabIndex = 6
        Me.c_tool.SetToolTip(Me.c_nom, "Descrizione o nome identificativo")
        '
        'Label3
        '
        Me.Label3.Image = CType(resources.GetObject("Label3.Image"), System.Drawing.Image)
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Location = New System.Drawing.Point(3, 137)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(55, 20)
        Me.Label3.TabIndex = 19
        Me.c_tool.SetToolTip(Me.Label3, "Tensione caratteristica di rottura (11.3.4.1)")
        '
        'c_ftk0
        '
        Me.c_ftk0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_ftk0.Location = New System.Drawing.Point(3, 29)
        Me.c_ftk0.Name = "c_ftk0"
        Me.c_ftk0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ftk0.Size = New System.Drawing.Size(91, 20)
        Me.c_ftk0.TabIndex = 18
        Me.c_tool.SetToolTip(Me.c_ftk0, "Tensione caratteristica di rottura (11.3.4.1)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per spessori da 0 a 40 mm")
        '
        'Label4
        '
        Me.Label4.Image = CType(resources.GetObject("Label4.Image"), System.Drawing.Image)
        Me.Label4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Location = New System.Drawing.Point(3, 111)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 20)
        Me.Label4.TabIndex = 17
        Me.c_tool.SetToolTip(Me.Label4, "Tensione caratteristica di snervamento (11.3.4.1)")
        '
        'c_fyk0
        '
        Me.c_fyk0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_fyk0.Location = New System.Drawing.Point(3, 3)
        Me.c_fyk0.Name = "c_fyk0"
        Me.c_fyk0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fyk0.Size = New System.Drawing.Size(91, 20)
        Me.c_fyk0.TabIndex = 16
        Me.c_tool.SetToolTip(Me.c_fyk0, "Tensione caratteristica di snervamento (11.3.4.1)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per spessori da 0 a 40 mm")
        '
        'Label9
        '
        Me.Label9.Image = CType(resources.GetObject("Label9.Image"), System.Drawing.Image)
        Me.Label9.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label9.Location = New System.Drawing.Point(3, 3)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(30, 20)
        Me.Label9.TabIndex = 29
        Me.c_tool.SetToolTip(Me.Label9, "Modulo elastico")
        '
        'c_es
        '
        Me.c_es.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_es.Location = New System.Drawing.Point(61, 3)
        Me.c_es.Name = "c_es"
        Me.c_es.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_es.Size = New System.Drawing.Size(108, 20)
        Me.c_es.TabIndex = 28
        Me.c_tool.SetToolTip(Me.c_es, "Modulo elastico")
        '
        'Label8
        '
        Me.Label8.Image = CType(resources.GetObject("Label8.Image"), System.Drawing.Image)
        Me.Label8.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label8.Location = New System.Drawing.Point(3, 232)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 20)
        Me.Label8.TabIndex = 27
        Me.c_tool.SetToolTip(Me.Label8, "Resistenza di calcolo a snervamento (11.3.4.1)")
        '
        'c_fyd0
        '
        Me.c_fyd0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_fyd0.Location = New System.Drawing.Point(3, 3)
        Me.c_fyd0.Name = "c_fyd0"
        Me.c_fyd0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fyd0.Size = New System.Drawing.Size(91, 20)
        Me.c_fyd0.TabIndex = 26
        Me.c_tool.SetToolTip(Me.c_fyd0, "Resistenza di calcolo a snervamento (11.3.4.1)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per spessori da 0 a 40 mm")
        '
        'c_gm0
        '
        Me.c_gm0.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gm0.Location = New System.Drawing.Point(61, 3)
        Me.c_gm0.Name = "c_gm0"
        Me.c_gm0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gm0.Size = New System.Drawing.Size(70, 20)
        Me.c_gm0.TabIndex = 31
        Me.c_tool.SetToolTip(Me.c_gm0, "Coefficiente di sicurezza per la resistenza delle Sezioni di Classe 1-2-3-4 (4.2.4" & _
                ".1.1)")
        '
        'c_gm1
        '
        Me.c_gm1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gm1.Location = New System.Drawing.Point(58, 3)
        Me.c_gm1.Name = "c_gm1"
        Me.c_gm1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gm1.Size = New System.Drawing.Size(70, 20)
        Me.c_gm1.TabIndex = 33
        Me.c_tool.SetToolTip(Me.c_gm1, "Coefficiente di sicurezza per la resistenza all'instabilità delle membrature (4.2." & _
                "4.1.1)")
        '
        'c_gm2
        '
        Me.c_gm2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gm2.Location = New System.Drawing.Point(61, 3)
        Me.c_gm2.Name = "c_gm2"
        Me.c_gm2.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gm2.Size = New System.Drawing.Size(70, 20)
        Me.c_gm2.TabIndex = 35
        Me.c_tool.SetToolTip(Me.c_gm2, "Coefficiente di sicurezza per la resistenza all'instabilità delle membrature di po" & _
                "nti stradali e ferroviari (4.2.4.1.1)")
        '
        'c_gm3
        '
        Me.c_gm3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gm3.Location = New System.Drawing.Point(58, 3)
        Me.c_gm3.Name = "c_gm3"
        Me.c_gm3.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gm3.Size = New System.Drawing.Size(70, 20)
        Me.c_gm3.TabIndex = 37
        Me.c_tool.SetToolTip(Me.c_gm3, "Coefficiente di sicurezza per la resistenza, nei riguardi della frattura, delle se" & _
                "zioni tese (indebolite dai fori) (4.2.4.1.1)")
        '
        'Label5
        '
        Me.Label5.Image = CType(resources.GetObject("Label5.Image"), System.Drawing.Image)
        Me.Label5.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Location = New System.Drawing.Point(3, 258)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 20)
        Me.Label5.TabIndex = 39
        Me.c_tool.SetToolTip(Me.Label5, "Resistenza di calcolo a rottura (11.3.4.1)")
        '
        'c_ftd0
        '
        Me.c_ftd0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_ftd0.Location = New System.Drawing.Point(3, 29)
        Me.c_ftd0.Name = "c_ftd0"
        Me.c_ftd0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ftd0.Size = New System.Drawing.Size(91, 20)
        Me.c_ftd0.TabIndex = 38
        Me.c_tool.SetToolTip(Me.c_ftd0, "Resistenza di calcolo a rottura (11.3.4.1)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per spessori da 0 a 40 mm")
        '
        'Label13
        '
        Me.Label13.Image = CType(resources.GetObject("Label13.Image"), System.Drawing.Image)
        Me.Label13.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label13.Location = New System.Drawing.Point(6, 346)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(30, 20)
        Me.Label13.TabIndex = 41
        Me.c_tool.SetToolTip(Me.Label13, "Peso dell’unità di volume (Tabella 3.1.I)")
        '
        'c_pv
        '
        Me.c_pv.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_pv.Location = New System.Drawing.Point(82, 345)
        Me.c_pv.Name = "c_pv"
        Me.c_pv.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_pv.Size = New System.Drawing.Size(195, 20)
        Me.c_pv.TabIndex = 40
        Me.c_tool.SetToolTip(Me.c_pv, "Peso dell’unità di volume (Tabella 3.1.I)")
        '
        'c_labgm0
        '
        Me.c_labgm0.Image = CType(resources.GetObject("c_labgm0.Image"), System.Drawing.Image)
        Me.c_labgm0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_labgm0.Location = New System.Drawing.Point(18, 3)
        Me.c_labgm0.Name = "c_labgm0"
        Me.c_labgm0.Size = New System.Drawing.Size(35, 20)
        Me.c_labgm0.TabIndex = 42
        Me.c_tool.SetToolTip(Me.c_labgm0, "Coefficiente di sicurezza per la resistenza delle Sezioni di Classe 1-2-3-4 (4.2." & _
                "4.1.1)")
        '
        'c_labgm1
        '
        Me.c_labgm1.Image = CType(resources.GetObject("c_labgm1.Image"), System.Drawing.Image)
        Me.c_labgm1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_labgm1.Location = New System.Drawing.Point(18, 3)
        Me.c_labgm1.Name = "c_labgm1"
        Me.c_labgm1.Size = New System.Drawing.Size(35, 20)
        Me.c_labgm1.TabIndex = 43
        Me.c_tool.SetToolTip(Me.c_labgm1, "Coefficiente di sicurezza per la resistenza all'instabilità delle membrature (4.2" & _
                ".4.1.1)")
        '
        'c_labgm2
        '
        Me.c_labgm2.Image = CType(resources.GetObject("c_labgm2.Image"), System.Drawing.Image)
        Me.c_labgm2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_labgm2.Location = New System.Drawing.Point(18, 3)
        Me.c_labgm2.Name = "c_labgm2"
        Me.c_labgm2.Size = New System.Drawing.Size(35, 20)
        Me.c_labgm2.TabIndex = 44
        Me.c_tool.SetToolTip(Me.c_labgm2, "Coefficiente di sicurezza per la resistenza all'instabilità delle membrature di po" & _
                "nti stradali e ferroviari (4.2.4.1.1)")
        '
        'c_labgm3
        '
        Me.c_labgm3.Image = CType(resources.GetObject("c_labgm3.Image"), System.Drawing.Image)
        Me.c_labgm3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_labgm3.Location = New System.Drawing.Point(18, 3)
        Me.c_labgm3.Name = "c_labgm3"
        Me.c_labgm3.Size = New System.Drawing.Size(35, 20)
        Me.c_labgm3.TabIndex = 45
        Me.c_tool.SetToolTip(Me.c_labgm3, "Coefficiente di sicurezza per la resistenza, nei riguardi della frattura, delle se" & _
                "zioni tese (indebolite dai fori) (4.2.4.1.1)")
        '
        'c_ugm0
        '
        Me.c_ugm0.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ugm0.Location = New System.Drawing.Point(3, 3)
        Me.c_ugm0.Name = "c_ugm0"
        Me.c_ugm0.Size = New System.Drawing.Size(15, 20)
        Me.c_ugm0.TabIndex = 30
        Me.c_ugm0.TabStop = True
        Me.c_tool.SetToolTip(Me.c_ugm0, "Coefficiente di sicurezza per la resistenza delle Sezioni di Classe 1-2-3-4 (4.2.4" & _
                ".1.1)")
        Me.c_ugm0.UseVisualStyleBackColor = True
        '
        'c_ugm1
        '
        Me.c_ugm1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ugm1.Location = New System.Drawing.Point(3, 3)
        Me.c_ugm1.Name = "c_ugm1"
        Me.c_ugm1.Size = New System.Drawing.Size(15, 20)
        Me.c_ugm1.TabIndex = 32
        Me.c_ugm1.TabStop = True
        Me.c_tool.SetToolTip(Me.c_ugm1, "Coefficiente di sicurezza per la resistenza all'instabilità delle membrature (4.2" & _
                ".4.1.1)")
        Me.c_ugm1.UseVisualStyleBackColor = True
        '
        'c_ugm2
        '
        Me.c_ugm2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ugm2.Location = New System.Drawing.Point(3, 3)
        Me.c_ugm2.Name = "c_ugm2"
        Me.c_ugm2.Size = New System.Drawing.Size(15, 20)
        Me.c_ugm2.TabIndex = 34
        Me.c_ugm2.TabStop = True
        Me.c_tool.SetToolTip(Me.c_ugm2, "Coefficiente di sicurezza per la resistenza all'instabilità delle membrature di po" & _
                "nti stradali e ferroviari (4.2.4.1.1)")
        Me.c_ugm2.UseVisualStyleBackColor = True
        '
        'c_ugm3
        '
        Me.c_ugm3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ugm3.Location = New System.Drawing.Point(3, 3)
        Me.c_ugm3.Name = "c_ugm3"
        Me.c_ugm3.Size = New System.Drawing.Size(15, 20)
        Me.c_ugm3.TabIndex = 36
        Me.c_ugm3.TabStop = True
        Me.c_tool.SetToolTip(Me.c_ugm3, "Coefficiente di sicurezza per la resistenza, nei riguardi della frattura, delle se" & _
                "zioni tese (indebolite dai fori) (4.2.4.1.1)")
        Me.c_ugm3.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(3, 4)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(30, 20)
        Me.Label6.TabIndex = 47
        Me.c_tool.SetToolTip(Me.Label6, "Coefficiente di Poisson")
        '
        'c_nu
        '
        Me.c_nu.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nu.Location = New System.Drawing.Point(44, 4)
        Me.c_nu.Name = "c_nu"
        Me.c_nu.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_nu.Size = New System.Drawing.Size(46, 20)
        Me.c_nu.TabIndex = 46
        Me.c_tool.SetToolTip(Me.c_nu, "Modulo elastico")
        '
        'Label7
        '
        Me.Label7.Image = CType(resources.GetObject("Label7.Image"), System.Drawing.Image)
        Me.Label7.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Location = New System.Drawing.Point(6, 319)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(30, 20)
        Me.Label7.TabIndex = 49
        Me.c_tool.SetToolTip(Me.Label7, "Modulo elastico")
        '
        'c_gs
        '
        Me.c_gs.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_gs.Location = New System.Drawing.Point(82, 319)
        Me.c_gs.Name = "c_gs"
        Me.c_gs.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_gs.Size = New System.Drawing.Size(195, 20)
        Me.c_gs.TabIndex = 48
        Me.c_tool.SetToolTip(Me.c_gs, "Modulo di elasticità tangenziale")
        '
        'c_fyk1
        '
        Me.c_fyk1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_fyk1.Location = New System.Drawing.Point(100, 3)
        Me.c_fyk1.Name = "c_fyk1"
        Me.c_fyk1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fyk1.Size = New System.Drawing.Size(92, 20)
        Me.c_fyk1.TabIndex = 51
        Me.c_tool.SetToolTip(Me.c_fyk1, "Tensione caratteristica di snervamento (11.3.4.1)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per spessori da 40 a 80 mm")
        '
        'c_ftk1
        '
        Me.c_ftk1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_ftk1.Location = New System.Drawing.Point(100, 29)
        Me.c_ftk1.Name = "c_ftk1"
        Me.c_ftk1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ftk1.Size = New System.Drawing.Size(92, 20)
        Me.c_ftk1.TabIndex = 52
        Me.c_tool.SetToolTip(Me.c_ftk1, "Tensione caratteristica di snervamento (11.3.4.1)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per spessori da 40 a 80 mm")
        '
        'c_fyd1
        '
        Me.c_fyd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_fyd1.Location = New System.Drawing.Point(100, 3)
        Me.c_fyd1.Name = "c_fyd1"
        Me.c_fyd1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fyd1.Size = New System.Drawing.Size(92, 20)
        Me.c_fyd1.TabIndex = 53
        Me.c_tool.SetToolTip(Me.c_fyd1, "Tensione caratteristica di snervamento (11.3.4.1)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per spessori da 40 a 80 mm")
        '
        'c_ftd1
        '
        Me.c_ftd1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_ftd1.Location = New System.Drawing.Point(100, 29)
        Me.c_ftd1.Name = "c_ftd1"
        Me.c_ftd1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_ftd1.Size = New System.Drawing.Size(92, 20)
        Me.c_ftd1.TabIndex = 54
        Me.c_tool.SetToolTip(Me.c_ftd1, "Tensione caratteristica di snervamento (11.3.4.1)" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Per spessori da 40 a 80 mm")
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 59)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(38, 13)
        Me.Label10.TabIndex = 58
        Me.Label10.Text = "Norma"
        Me.c_tool.SetToolTip(Me.Label10, "Norma o documento specifico da cui è tratto l'acciaio")
        '
        'c_nno
        '
        Me.c_nno.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nno.Location = New System.Drawing.Point(82, 56)
        Me.c_nno.Name = "c_nno"
        Me.c_nno.Size = New System.Drawing.Size(195, 20)
        Me.c_nno.TabIndex = 57
        Me.c_tool.SetToolTip(Me.c_nno, "Descrizione o nome identificativo")
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 85)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(47, 13)
        Me.Label11.TabIndex = 59
        Me.Label11.Text = "Adatto a"
        Me.c_tool.SetToolTip(Me.Label11, "Norma o documento specifico da cui è tratto l'acciaio")
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.c_fyk0, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.c_ftk0, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.c_ftk1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.c_fyk1, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(82, 107)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(195, 53)
        Me.TableLayoutPanel1.TabIndex = 50
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.c_ftd1, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.c_fyd1, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.c_fyd0, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.c_ftd0, 0, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(82, 228)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(195, 53)
        Me.TableLayoutPanel2.TabIndex = 55
        '
        'c_tp
        '
        Me.c_tp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_tp.FormattingEnabled = True
        Me.c_tp.Location = New System.Drawing.Point(82, 82)
        Me.c_tp.Name = "c_tp"
        Me.c_tp.Size = New System.Drawing.Size(195, 21)
        Me.c_tp.TabIndex = 56
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel3, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel4, 1, 1)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 164)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(274, 60)
        Me.TableLayoutPanel3.TabIndex = 60
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.c_ugm0)
        Me.Panel1.Controls.Add(Me.c_gm0)
        Me.Panel1.Controls.Add(Me.c_labgm0)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(131, 24)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.c_ugm1)
        Me.Panel2.Controls.Add(Me.c_gm1)
        Me.Panel2.Controls.Add(Me.c_labgm1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(140, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(131, 24)
        Me.Panel2.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.c_ugm2)
        Me.Panel3.Controls.Add(Me.c_gm2)
        Me.Panel3.Controls.Add(Me.c_labgm2)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(3, 33)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(131, 24)
        Me.Panel3.TabIndex = 2
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.c_ugm3)
        Me.Panel4.Controls.Add(Me.c_gm3)
        Me.Panel4.Controls.Add(Me.c_labgm3)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(140, 33)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(131, 24)
        Me.Panel4.TabIndex = 3
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel4.ColumnCount = 2
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 65.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 35.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Panel7, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Panel5, 1, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 285)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(274, 30)
        Me.TableLayoutPanel4.TabIndex = 61
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Label9)
        Me.Panel7.Controls.Add(Me.c_es)
        Me.Panel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel7.Location = New System.Drawing.Point(3, 3)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(172, 24)
        Me.Panel7.TabIndex = 62
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.c_nu)
        Me.Panel5.Controls.Add(Me.Label6)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(181, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(90, 24)
        Me.Panel5.TabIndex = 0
        '
        'CtrNorNTC14gen08MatAcc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_pv)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.TableLayoutPanel4)
        Me.Controls.Add(Me.c_gs)
        Me.Controls.Add(Me.TableLayoutPanel3)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.c_nno)
        Me.Controls.Add(Me.c_tp)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.c_nom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_cla)
        Me.Name = "CtrNorNTC14gen08MatAcc"
        Me.Size = New System.Drawing.Size(280, 372)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_cla As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_nom As System.Windows.Forms.TextBox
    Friend WithEvents c_tool As System.Windows.Forms.ToolTip
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_ftk0 As MideVan.CtrNumero
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_fyk0 As MideVan.CtrNumero
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents c_es As MideVan.CtrNumero
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_fyd0 As MideVan.CtrNumero
    Friend WithEvents c_ugm0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gm0 As MideVan.CtrNumero
    Friend WithEvents c_gm1 As MideVan.CtrNumero
    Friend WithEvents c_ugm1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gm2 As MideVan.CtrNumero
    Friend WithEvents c_ugm2 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gm3 As MideVan.CtrNumero
    Friend WithEvents c_ugm3 As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_ftd0 As MideVan.CtrNumero
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents c_pv As MideVan.CtrNumero
    Friend WithEvents c_labgm0 As System.Windows.Forms.Label
    Friend WithEvents c_labgm1 As System.Windows.Forms.Label
    Friend WithEvents c_labgm2 As System.Windows.Forms.Label
    Friend WithEvents c_labgm3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_nu As MideVan.CtrNumero
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_gs As MideVan.CtrNumero
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents c_ftk1 As MideVan.CtrNumero
    Friend WithEvents c_fyk1 As MideVan.CtrNumero
    Friend WithEvents c_fyd1 As MideVan.CtrNumero
    Friend WithEvents c_ftd1 As MideVan.CtrNumero
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents c_tp As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents c_nno As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel

End Class
