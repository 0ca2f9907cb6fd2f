Partial Class Principale
    Inherits System.Windows.Forms.Form

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mai con l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Principale))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStrip_nuovo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton3 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton10 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStrip_annulla = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton4 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton7 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton11 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton12 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton8 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButton9 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton13 = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NuovoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ApriToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaConNomeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ImportaDaPrineraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.SalvaImmagineToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopiaImmagineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaDXFToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.EsciToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatiGeneraliToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MaterialiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CalcoloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProponiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VerificaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.RelazioneDiCalcoloToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompletaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RidottaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PeronalizzataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.RisultatiSingoloSestettoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.VistaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Vista3DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManualeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContattiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InvioFilePerAssistenzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.CtrPanColonna1 = New MideVan.CtrPanColonna()
        Me.CtrTendina_geometria = New MideVan.CtrPanTendina()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.bt_calcola_info = New System.Windows.Forms.Button()
        Me.bt_calcola = New System.Windows.Forms.Button()
        Me.bt_maxmin = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.bt_carichi_elimina = New System.Windows.Forms.Button()
        Me.bt_carichi_aggiungi = New System.Windows.Forms.Button()
        Me.CtrGri_carichi = New MideVan.CtrGriStringhe()
        Me.c_largPiastr = New MideVan.CtrNumero()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_spessPiastr = New MideVan.CtrNumero()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.c_B = New MideVan.CtrNumero()
        Me.Tab_mensole = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.p_singola = New System.Windows.Forms.Panel()
        Me.CtrPanMappaImmagine1 = New MideVan.CtrPanMappaImmagine()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.p_doppia = New System.Windows.Forms.Panel()
        Me.CtrPanMappaImmagine2 = New MideVan.CtrPanMappaImmagine()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.c_Hi = New MideVan.CtrNumero()
        Me.c_F = New MideVan.CtrNumero()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_d = New MideVan.CtrNumero()
        Me.c_S2 = New MideVan.CtrNumero()
        Me.c_S1 = New MideVan.CtrNumero()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.c_Hs = New MideVan.CtrNumero()
        Me.CtrPanTendina_OpzGrafiche = New MideVan.CtrPanTendina()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.cb_stfVert = New System.Windows.Forms.CheckBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_fer_stfvert_passo = New MideVan.CtrNumero()
        Me.c_fer_stfvert_phi = New MideVan.CtrNumero()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_fer_stforizz_numextra = New MideVan.CtrNumero()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.c_fer_stforizz_passo = New MideVan.CtrNumero()
        Me.c_fer_stforizz_phi = New MideVan.CtrNumero()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.c_fer_princ_num = New MideVan.CtrNumero()
        Me.c_fer_princ_rf = New MideVan.CtrNumero()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.c_fer_princ_l0 = New MideVan.CtrNumero()
        Me.c_fer_princ_phi = New MideVan.CtrNumero()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.c_fer_coprif = New MideVan.CtrNumero()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.CtrPanTendina_Opzioni = New MideVan.CtrPanTendina()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.cmb_img_sondo = New System.Windows.Forms.ComboBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lb_tipo_acc = New System.Windows.Forms.Label()
        Me.lb_tipo_cls = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cb_sforzi = New System.Windows.Forms.CheckBox()
        Me.cb_quote = New System.Windows.Forms.CheckBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.rb_fer_ingombro = New System.Windows.Forms.RadioButton()
        Me.rb_fer_assi = New System.Windows.Forms.RadioButton()
        Me.cb_ferri = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rb_mens_gradiente = New System.Windows.Forms.RadioButton()
        Me.rb_mens_vuoto = New System.Windows.Forms.RadioButton()
        Me.rb_mens_cls = New System.Windows.Forms.RadioButton()
        Me.rb_mens_diag = New System.Windows.Forms.RadioButton()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lb_sv = New System.Windows.Forms.Label()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ApriToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.lb_so = New System.Windows.Forms.Label()
        Me.lb_verTot = New System.Windows.Forms.Label()
        Me.lb_verificaAcc = New System.Windows.Forms.Label()
        Me.lb_verificaCls = New System.Windows.Forms.Label()
        Me.lb_tgphi = New System.Windows.Forms.Label()
        Me.lb_tipomensola = New System.Windows.Forms.Label()
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.OttimizzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ZoomFinestraToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MisuraDistanzaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaImmagineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SalvaDXFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.cms_annulla = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.ToolStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.CtrPanColonna1.SuspendLayout()
        Me.CtrTendina_geometria.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Tab_mensole.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.p_singola.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.p_doppia.SuspendLayout()
        Me.CtrPanTendina_OpzGrafiche.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.CtrPanTendina_Opzioni.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStrip_nuovo, Me.ToolStripButton2, Me.ToolStripButton3, Me.ToolStripButton10, Me.ToolStripSeparator10, Me.ToolStrip_annulla, Me.ToolStripSeparator1, Me.ToolStripButton4, Me.ToolStripButton5, Me.ToolStripSeparator11, Me.ToolStripButton7, Me.ToolStripButton11, Me.ToolStripSeparator12, Me.ToolStripButton12, Me.ToolStripSeparator8, Me.ToolStripButton8, Me.ToolStripButton9, Me.ToolStripSeparator9, Me.ToolStripButton13})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(347, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'ToolStrip_nuovo
        '
        Me.ToolStrip_nuovo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_nuovo.Image = CType(resources.GetObject("ToolStrip_nuovo.Image"), System.Drawing.Image)
        Me.ToolStrip_nuovo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStrip_nuovo.Name = "ToolStrip_nuovo"
        Me.ToolStrip_nuovo.Size = New System.Drawing.Size(23, 22)
        Me.ToolStrip_nuovo.Text = "Nuovo"
        '
        'ToolStripButton2
        '
        Me.ToolStripButton2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton2.Image = CType(resources.GetObject("ToolStripButton2.Image"), System.Drawing.Image)
        Me.ToolStripButton2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton2.Name = "ToolStripButton2"
        Me.ToolStripButton2.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton2.Text = "Apri"
        '
        'ToolStripButton3
        '
        Me.ToolStripButton3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton3.Image = CType(resources.GetObject("ToolStripButton3.Image"), System.Drawing.Image)
        Me.ToolStripButton3.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton3.Name = "ToolStripButton3"
        Me.ToolStripButton3.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton3.Text = "Salva"
        '
        'ToolStripButton10
        '
        Me.ToolStripButton10.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton10.Image = CType(resources.GetObject("ToolStripButton10.Image"), System.Drawing.Image)
        Me.ToolStripButton10.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton10.Name = "ToolStripButton10"
        Me.ToolStripButton10.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton10.Text = "Salva con nome"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStrip_annulla
        '
        Me.ToolStrip_annulla.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStrip_annulla.Image = CType(resources.GetObject("ToolStrip_annulla.Image"), System.Drawing.Image)
        Me.ToolStrip_annulla.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStrip_annulla.Name = "ToolStrip_annulla"
        Me.ToolStrip_annulla.Size = New System.Drawing.Size(23, 22)
        Me.ToolStrip_annulla.Text = "Annulla"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton4
        '
        Me.ToolStripButton4.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton4.Image = CType(resources.GetObject("ToolStripButton4.Image"), System.Drawing.Image)
        Me.ToolStripButton4.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton4.Name = "ToolStripButton4"
        Me.ToolStripButton4.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton4.Text = "Dati Generali"
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton5.Image = CType(resources.GetObject("ToolStripButton5.Image"), System.Drawing.Image)
        Me.ToolStripButton5.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton5.Text = "Materiali"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton7
        '
        Me.ToolStripButton7.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton7.Image = CType(resources.GetObject("ToolStripButton7.Image"), System.Drawing.Image)
        Me.ToolStripButton7.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton7.Name = "ToolStripButton7"
        Me.ToolStripButton7.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton7.Text = "Verifica"
        '
        'ToolStripButton11
        '
        Me.ToolStripButton11.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton11.Image = CType(resources.GetObject("ToolStripButton11.Image"), System.Drawing.Image)
        Me.ToolStripButton11.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton11.Name = "ToolStripButton11"
        Me.ToolStripButton11.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton11.Text = "Proponi"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton12
        '
        Me.ToolStripButton12.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton12.Image = CType(resources.GetObject("ToolStripButton12.Image"), System.Drawing.Image)
        Me.ToolStripButton12.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton12.Name = "ToolStripButton12"
        Me.ToolStripButton12.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton12.Text = "Relazione"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton8
        '
        Me.ToolStripButton8.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton8.Image = CType(resources.GetObject("ToolStripButton8.Image"), System.Drawing.Image)
        Me.ToolStripButton8.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton8.Name = "ToolStripButton8"
        Me.ToolStripButton8.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton8.Text = "Colore sfondo"
        '
        'ToolStripButton9
        '
        Me.ToolStripButton9.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton9.Image = CType(resources.GetObject("ToolStripButton9.Image"), System.Drawing.Image)
        Me.ToolStripButton9.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton9.Name = "ToolStripButton9"
        Me.ToolStripButton9.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton9.Text = "Calcolatrice"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton13
        '
        Me.ToolStripButton13.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton13.Image = CType(resources.GetObject("ToolStripButton13.Image"), System.Drawing.Image)
        Me.ToolStripButton13.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton13.Name = "ToolStripButton13"
        Me.ToolStripButton13.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton13.Text = "Vista 3D"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.DatiToolStripMenuItem, Me.CalcoloToolStripMenuItem, Me.VistaToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(912, 24)
        Me.MenuStrip1.TabIndex = 1
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NuovoToolStripMenuItem, Me.ApriToolStripMenuItem, Me.SalvaToolStripMenuItem, Me.SalvaConNomeToolStripMenuItem, Me.ToolStripSeparator5, Me.ImportaDaPrineraToolStripMenuItem, Me.ToolStripSeparator13, Me.SalvaImmagineToolStripMenuItem1, Me.CopiaImmagineToolStripMenuItem, Me.SalvaDXFToolStripMenuItem1, Me.ToolStripSeparator6, Me.EsciToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "File"
        '
        'NuovoToolStripMenuItem
        '
        Me.NuovoToolStripMenuItem.Image = CType(resources.GetObject("NuovoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NuovoToolStripMenuItem.Name = "NuovoToolStripMenuItem"
        Me.NuovoToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.NuovoToolStripMenuItem.Text = "Nuovo"
        '
        'ApriToolStripMenuItem
        '
        Me.ApriToolStripMenuItem.Image = CType(resources.GetObject("ApriToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ApriToolStripMenuItem.Name = "ApriToolStripMenuItem"
        Me.ApriToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ApriToolStripMenuItem.Text = "Apri"
        '
        'SalvaToolStripMenuItem
        '
        Me.SalvaToolStripMenuItem.Image = CType(resources.GetObject("SalvaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SalvaToolStripMenuItem.Name = "SalvaToolStripMenuItem"
        Me.SalvaToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SalvaToolStripMenuItem.Text = "Salva"
        '
        'SalvaConNomeToolStripMenuItem
        '
        Me.SalvaConNomeToolStripMenuItem.Image = CType(resources.GetObject("SalvaConNomeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SalvaConNomeToolStripMenuItem.Name = "SalvaConNomeToolStripMenuItem"
        Me.SalvaConNomeToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.SalvaConNomeToolStripMenuItem.Text = "Salva con nome"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(159, 6)
        '
        'ImportaDaPrineraToolStripMenuItem
        '
        Me.ImportaDaPrineraToolStripMenuItem.Image = CType(resources.GetObject("ImportaDaPrineraToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ImportaDaPrineraToolStripMenuItem.Name = "ImportaDaPrineraToolStripMenuItem"
        Me.ImportaDaPrineraToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.ImportaDaPrineraToolStripMenuItem.Text = "Importa da Prinera"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(159, 6)
        '
        'SalvaImmagineToolStripMenuItem1
        '
        Me.SalvaImmagineToolStripMenuItem1.Image = CType(resources.GetObject("SalvaImmagineToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.SalvaImmagineToolStripMenuItem1.Name = "SalvaImmagineToolStripMenuItem1"
        Me.SalvaImmagineToolStripMenuItem1.Size = New System.Drawing.Size(162, 22)
        Me.SalvaImmagineToolStripMenuItem1.Text = "Salva Immagine"
        '
        'CopiaImmagineToolStripMenuItem
        '
        Me.CopiaImmagineToolStripMenuItem.Image = CType(resources.GetObject("CopiaImmagineToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopiaImmagineToolStripMenuItem.Name = "CopiaImmagineToolStripMenuItem"
        Me.CopiaImmagineToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.CopiaImmagineToolStripMenuItem.Text = "Copia Immagine"
        '
        'SalvaDXFToolStripMenuItem1
        '
        Me.SalvaDXFToolStripMenuItem1.Image = CType(resources.GetObject("SalvaDXFToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.SalvaDXFToolStripMenuItem1.Name = "SalvaDXFToolStripMenuItem1"
        Me.SalvaDXFToolStripMenuItem1.Size = New System.Drawing.Size(162, 22)
        Me.SalvaDXFToolStripMenuItem1.Text = "Salva DXF"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(159, 6)
        '
        'EsciToolStripMenuItem
        '
        Me.EsciToolStripMenuItem.Image = CType(resources.GetObject("EsciToolStripMenuItem.Image"), System.Drawing.Image)
        Me.EsciToolStripMenuItem.Name = "EsciToolStripMenuItem"
        Me.EsciToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.EsciToolStripMenuItem.Text = "Esci"
        '
        'DatiToolStripMenuItem
        '
        Me.DatiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DatiGeneraliToolStripMenuItem, Me.MaterialiToolStripMenuItem})
        Me.DatiToolStripMenuItem.Name = "DatiToolStripMenuItem"
        Me.DatiToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.DatiToolStripMenuItem.Text = "Dati"
        '
        'DatiGeneraliToolStripMenuItem
        '
        Me.DatiGeneraliToolStripMenuItem.Image = CType(resources.GetObject("DatiGeneraliToolStripMenuItem.Image"), System.Drawing.Image)
        Me.DatiGeneraliToolStripMenuItem.Name = "DatiGeneraliToolStripMenuItem"
        Me.DatiGeneraliToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.DatiGeneraliToolStripMenuItem.Text = "Dati Generali"
        '
        'MaterialiToolStripMenuItem
        '
        Me.MaterialiToolStripMenuItem.Image = CType(resources.GetObject("MaterialiToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MaterialiToolStripMenuItem.Name = "MaterialiToolStripMenuItem"
        Me.MaterialiToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.MaterialiToolStripMenuItem.Text = "Materiali"
        '
        'CalcoloToolStripMenuItem
        '
        Me.CalcoloToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProponiToolStripMenuItem, Me.VerificaToolStripMenuItem, Me.ToolStripSeparator7, Me.RelazioneDiCalcoloToolStripMenuItem, Me.ToolStripSeparator14, Me.RisultatiSingoloSestettoToolStripMenuItem})
        Me.CalcoloToolStripMenuItem.Name = "CalcoloToolStripMenuItem"
        Me.CalcoloToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.CalcoloToolStripMenuItem.Text = "Calcolo"
        '
        'ProponiToolStripMenuItem
        '
        Me.ProponiToolStripMenuItem.Image = CType(resources.GetObject("ProponiToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ProponiToolStripMenuItem.Name = "ProponiToolStripMenuItem"
        Me.ProponiToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ProponiToolStripMenuItem.Text = "Proponi"
        '
        'VerificaToolStripMenuItem
        '
        Me.VerificaToolStripMenuItem.Image = CType(resources.GetObject("VerificaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.VerificaToolStripMenuItem.Name = "VerificaToolStripMenuItem"
        Me.VerificaToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Space), System.Windows.Forms.Keys)
        Me.VerificaToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.VerificaToolStripMenuItem.Text = "Verifica"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(188, 6)
        '
        'RelazioneDiCalcoloToolStripMenuItem
        '
        Me.RelazioneDiCalcoloToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CompletaToolStripMenuItem, Me.RidottaToolStripMenuItem, Me.PeronalizzataToolStripMenuItem})
        Me.RelazioneDiCalcoloToolStripMenuItem.Image = CType(resources.GetObject("RelazioneDiCalcoloToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RelazioneDiCalcoloToolStripMenuItem.Name = "RelazioneDiCalcoloToolStripMenuItem"
        Me.RelazioneDiCalcoloToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.RelazioneDiCalcoloToolStripMenuItem.Text = "Relazione di calcolo"
        '
        'CompletaToolStripMenuItem
        '
        Me.CompletaToolStripMenuItem.Image = CType(resources.GetObject("CompletaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CompletaToolStripMenuItem.Name = "CompletaToolStripMenuItem"
        Me.CompletaToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.CompletaToolStripMenuItem.Text = "Completa"
        '
        'RidottaToolStripMenuItem
        '
        Me.RidottaToolStripMenuItem.Image = CType(resources.GetObject("RidottaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RidottaToolStripMenuItem.Name = "RidottaToolStripMenuItem"
        Me.RidottaToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.RidottaToolStripMenuItem.Text = "Ridotta"
        '
        'PeronalizzataToolStripMenuItem
        '
        Me.PeronalizzataToolStripMenuItem.Image = CType(resources.GetObject("PeronalizzataToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PeronalizzataToolStripMenuItem.Name = "PeronalizzataToolStripMenuItem"
        Me.PeronalizzataToolStripMenuItem.Size = New System.Drawing.Size(139, 22)
        Me.PeronalizzataToolStripMenuItem.Text = "Personalizzata"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(188, 6)
        '
        'RisultatiSingoloSestettoToolStripMenuItem
        '
        Me.RisultatiSingoloSestettoToolStripMenuItem.Image = CType(resources.GetObject("RisultatiSingoloSestettoToolStripMenuItem.Image"), System.Drawing.Image)
        Me.RisultatiSingoloSestettoToolStripMenuItem.Name = "RisultatiSingoloSestettoToolStripMenuItem"
        Me.RisultatiSingoloSestettoToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.RisultatiSingoloSestettoToolStripMenuItem.Text = "Risultati singolo Sestetto"
        '
        'VistaToolStripMenuItem
        '
        Me.VistaToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Vista3DToolStripMenuItem})
        Me.VistaToolStripMenuItem.Name = "VistaToolStripMenuItem"
        Me.VistaToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.VistaToolStripMenuItem.Text = "Vista"
        '
        'Vista3DToolStripMenuItem
        '
        Me.Vista3DToolStripMenuItem.Image = CType(resources.GetObject("Vista3DToolStripMenuItem.Image"), System.Drawing.Image)
        Me.Vista3DToolStripMenuItem.Name = "Vista3DToolStripMenuItem"
        Me.Vista3DToolStripMenuItem.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.Vista3DToolStripMenuItem.Size = New System.Drawing.Size(134, 22)
        Me.Vista3DToolStripMenuItem.Text = "Vista 3D"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ManualeToolStripMenuItem, Me.ContattiToolStripMenuItem, Me.InvioFilePerAssistenzaToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(25, 20)
        Me.ToolStripMenuItem1.Text = "?"
        '
        'ManualeToolStripMenuItem
        '
        Me.ManualeToolStripMenuItem.Image = CType(resources.GetObject("ManualeToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ManualeToolStripMenuItem.Name = "ManualeToolStripMenuItem"
        Me.ManualeToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ManualeToolStripMenuItem.Text = "Manuale"
        '
        'ContattiToolStripMenuItem
        '
        Me.ContattiToolStripMenuItem.Image = CType(resources.GetObject("ContattiToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ContattiToolStripMenuItem.Name = "ContattiToolStripMenuItem"
        Me.ContattiToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ContattiToolStripMenuItem.Text = "Contatti"
        '
        'InvioFilePerAssistenzaToolStripMenuItem
        '
        Me.InvioFilePerAssistenzaToolStripMenuItem.Image = CType(resources.GetObject("InvioFilePerAssistenzaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.InvioFilePerAssistenzaToolStripMenuItem.Name = "InvioFilePerAssistenzaToolStripMenuItem"
        Me.InvioFilePerAssistenzaToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.InvioFilePerAssistenzaToolStripMenuItem.Text = "Invio File per Assistenza"
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.CtrPanColonna1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Right
        Me.Panel2.Location = New System.Drawing.Point(568, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(344, 953)
        Me.Panel2.TabIndex = 3
        '
        'CtrPanColonna1
        '
        Me.CtrPanColonna1.BackColor = System.Drawing.Color.Transparent
        Me.CtrPanColonna1.Controls.Add(Me.CtrTendina_geometria)
        Me.CtrPanColonna1.Controls.Add(Me.CtrPanTendina_OpzGrafiche)
        Me.CtrPanColonna1.Controls.Add(Me.CtrPanTendina_Opzioni)
        Me.CtrPanColonna1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrPanColonna1.Location = New System.Drawing.Point(0, 0)
        Me.CtrPanColonna1.Name = "CtrPanColonna1"
        Me.CtrPanColonna1.PanColoreSfondo0 = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CtrPanColonna1.PanColoreSfondo1 = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.CtrPanColonna1.Size = New System.Drawing.Size(342, 951)
        Me.CtrPanColonna1.TabIndex = 0
        '
        'CtrTendina_geometria
        '
        Me.CtrTendina_geometria.BackColor = System.Drawing.Color.Transparent
        Me.CtrTendina_geometria.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrTendina_geometria.Controls.Add(Me.Panel4)
        Me.CtrTendina_geometria.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrTendina_geometria.Location = New System.Drawing.Point(3, 3)
        Me.CtrTendina_geometria.Name = "CtrTendina_geometria"
        Me.CtrTendina_geometria.PanColoreSfondo0 = System.Drawing.SystemColors.InactiveCaptionText
        Me.CtrTendina_geometria.PanColoreSfondo1 = System.Drawing.Color.AliceBlue
        Me.CtrTendina_geometria.PanColoreSfondoTitolo0 = System.Drawing.Color.AliceBlue
        Me.CtrTendina_geometria.PanColoreSfondoTitolo1 = System.Drawing.SystemColors.InactiveCaptionText
        Me.CtrTendina_geometria.PanColoreTestoTitolo = System.Drawing.SystemColors.ActiveCaption
        Me.CtrTendina_geometria.PanImmagine = Nothing
        Me.CtrTendina_geometria.PanTitolo = "  Geometria & Carichi"
        Me.CtrTendina_geometria.Size = New System.Drawing.Size(336, 474)
        Me.CtrTendina_geometria.TabIndex = 3
        '
        'Panel4
        '
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel4.Controls.Add(Me.bt_calcola_info)
        Me.Panel4.Controls.Add(Me.bt_calcola)
        Me.Panel4.Controls.Add(Me.bt_maxmin)
        Me.Panel4.Controls.Add(Me.Button2)
        Me.Panel4.Controls.Add(Me.bt_carichi_elimina)
        Me.Panel4.Controls.Add(Me.bt_carichi_aggiungi)
        Me.Panel4.Controls.Add(Me.CtrGri_carichi)
        Me.Panel4.Controls.Add(Me.c_largPiastr)
        Me.Panel4.Controls.Add(Me.Label6)
        Me.Panel4.Controls.Add(Me.c_spessPiastr)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.c_B)
        Me.Panel4.Controls.Add(Me.Tab_mensole)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Controls.Add(Me.Label11)
        Me.Panel4.Controls.Add(Me.Label13)
        Me.Panel4.Controls.Add(Me.c_Hi)
        Me.Panel4.Controls.Add(Me.c_F)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.c_d)
        Me.Panel4.Controls.Add(Me.c_S2)
        Me.Panel4.Controls.Add(Me.c_S1)
        Me.Panel4.Controls.Add(Me.Label14)
        Me.Panel4.Controls.Add(Me.Label12)
        Me.Panel4.Controls.Add(Me.c_Hs)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel4.Location = New System.Drawing.Point(0, 20)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(334, 452)
        Me.Panel4.TabIndex = 0
        '
        'bt_calcola_info
        '
        Me.bt_calcola_info.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_calcola_info.Image = CType(resources.GetObject("bt_calcola_info.Image"), System.Drawing.Image)
        Me.bt_calcola_info.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bt_calcola_info.Location = New System.Drawing.Point(94, 304)
        Me.bt_calcola_info.Name = "bt_calcola_info"
        Me.bt_calcola_info.Size = New System.Drawing.Size(25, 25)
        Me.bt_calcola_info.TabIndex = 39
        Me.bt_calcola_info.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.bt_calcola_info, "Info Verifica Completa")
        Me.bt_calcola_info.UseVisualStyleBackColor = True
        Me.bt_calcola_info.Visible = False
        '
        'bt_calcola
        '
        Me.bt_calcola.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_calcola.Image = CType(resources.GetObject("bt_calcola.Image"), System.Drawing.Image)
        Me.bt_calcola.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.bt_calcola.Location = New System.Drawing.Point(6, 423)
        Me.bt_calcola.Name = "bt_calcola"
        Me.bt_calcola.Size = New System.Drawing.Size(35, 25)
        Me.bt_calcola.TabIndex = 38
        Me.bt_calcola.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.bt_calcola, "Verifica Completa")
        Me.bt_calcola.UseVisualStyleBackColor = True
        '
        'bt_maxmin
        '
        Me.bt_maxmin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_maxmin.Image = CType(resources.GetObject("bt_maxmin.Image"), System.Drawing.Image)
        Me.bt_maxmin.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bt_maxmin.Location = New System.Drawing.Point(115, 423)
        Me.bt_maxmin.Name = "bt_maxmin"
        Me.bt_maxmin.Size = New System.Drawing.Size(72, 25)
        Me.bt_maxmin.TabIndex = 37
        Me.bt_maxmin.Text = "     Max/Min"
        Me.ToolTip1.SetToolTip(Me.bt_maxmin, "Cicla tutti i sestetti di carico e dà i sestetti con i massimi e minimi relativi")
        Me.bt_maxmin.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.Button2.Location = New System.Drawing.Point(43, 423)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(72, 25)
        Me.Button2.TabIndex = 36
        Me.Button2.Text = "   da Excel"
        Me.Button2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button2, "Incolla i sestetti copiati da una tabella Excel")
        Me.Button2.UseVisualStyleBackColor = True
        '
        'bt_carichi_elimina
        '
        Me.bt_carichi_elimina.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_carichi_elimina.Image = CType(resources.GetObject("bt_carichi_elimina.Image"), System.Drawing.Image)
        Me.bt_carichi_elimina.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bt_carichi_elimina.Location = New System.Drawing.Point(259, 423)
        Me.bt_carichi_elimina.Name = "bt_carichi_elimina"
        Me.bt_carichi_elimina.Size = New System.Drawing.Size(72, 25)
        Me.bt_carichi_elimina.TabIndex = 35
        Me.bt_carichi_elimina.Text = "     Elimina"
        Me.ToolTip1.SetToolTip(Me.bt_carichi_elimina, "Elimina il Sestetto di carico selezionato o l'ultimo")
        Me.bt_carichi_elimina.UseVisualStyleBackColor = True
        '
        'bt_carichi_aggiungi
        '
        Me.bt_carichi_aggiungi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bt_carichi_aggiungi.Image = CType(resources.GetObject("bt_carichi_aggiungi.Image"), System.Drawing.Image)
        Me.bt_carichi_aggiungi.ImageAlign = System.Drawing.ContentAlignment.BottomLeft
        Me.bt_carichi_aggiungi.Location = New System.Drawing.Point(187, 423)
        Me.bt_carichi_aggiungi.Name = "bt_carichi_aggiungi"
        Me.bt_carichi_aggiungi.Size = New System.Drawing.Size(72, 25)
        Me.bt_carichi_aggiungi.TabIndex = 34
        Me.bt_carichi_aggiungi.Text = "     Aggiungi"
        Me.ToolTip1.SetToolTip(Me.bt_carichi_aggiungi, "Aggiunge Sestetto di carico")
        Me.bt_carichi_aggiungi.UseVisualStyleBackColor = True
        '
        'CtrGri_carichi
        '
        Me.CtrGri_carichi.AutoScroll = True
        Me.CtrGri_carichi.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.CtrGri_carichi.BackColor = System.Drawing.Color.White
        Me.CtrGri_carichi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CtrGri_carichi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrGri_carichi.ForeColor = System.Drawing.SystemColors.WindowText
        Me.CtrGri_carichi.GriAttivaCSV = True
        Me.CtrGri_carichi.Location = New System.Drawing.Point(94, 332)
        Me.CtrGri_carichi.Name = "CtrGri_carichi"
        Me.CtrGri_carichi.Size = New System.Drawing.Size(220, 90)
        Me.CtrGri_carichi.TabIndex = 33
        '
        'c_largPiastr
        '
        Me.c_largPiastr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_largPiastr.ForeColor = System.Drawing.Color.Black
        Me.c_largPiastr.Location = New System.Drawing.Point(263, 310)
        Me.c_largPiastr.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_largPiastr.Name = "c_largPiastr"
        Me.c_largPiastr.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_largPiastr.NumValore = 15.0R
        Me.c_largPiastr.Size = New System.Drawing.Size(48, 20)
        Me.c_largPiastr.TabIndex = 31
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(132, 314)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 12)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "larghezza piastra d'appoggio ="
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_spessPiastr
        '
        Me.c_spessPiastr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_spessPiastr.ForeColor = System.Drawing.Color.Black
        Me.c_spessPiastr.Location = New System.Drawing.Point(263, 291)
        Me.c_spessPiastr.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_spessPiastr.Name = "c_spessPiastr"
        Me.c_spessPiastr.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_spessPiastr.NumValore = 2.0R
        Me.c_spessPiastr.Size = New System.Drawing.Size(48, 20)
        Me.c_spessPiastr.TabIndex = 29
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(132, 295)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(129, 12)
        Me.Label3.TabIndex = 30
        Me.Label3.Text = "spessore piastra d'appoggio ="
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'c_B
        '
        Me.c_B.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_B.ForeColor = System.Drawing.Color.Black
        Me.c_B.Location = New System.Drawing.Point(36, 326)
        Me.c_B.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_B.Name = "c_B"
        Me.c_B.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_B.NumValore = 40.0R
        Me.c_B.Size = New System.Drawing.Size(48, 20)
        Me.c_B.TabIndex = 27
        '
        'Tab_mensole
        '
        Me.Tab_mensole.Controls.Add(Me.TabPage1)
        Me.Tab_mensole.Controls.Add(Me.TabPage2)
        Me.Tab_mensole.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Tab_mensole.Location = New System.Drawing.Point(0, 0)
        Me.Tab_mensole.Name = "Tab_mensole"
        Me.Tab_mensole.SelectedIndex = 0
        Me.Tab_mensole.Size = New System.Drawing.Size(334, 286)
        Me.Tab_mensole.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.BackgroundImage = CType(resources.GetObject("TabPage1.BackgroundImage"), System.Drawing.Image)
        Me.TabPage1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabPage1.Controls.Add(Me.p_singola)
        Me.TabPage1.Location = New System.Drawing.Point(4, 23)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(326, 259)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Mensola SINGOLA"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'p_singola
        '
        Me.p_singola.Controls.Add(Me.CtrPanMappaImmagine1)
        Me.p_singola.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_singola.Location = New System.Drawing.Point(3, 3)
        Me.p_singola.Name = "p_singola"
        Me.p_singola.Size = New System.Drawing.Size(318, 251)
        Me.p_singola.TabIndex = 1
        '
        'CtrPanMappaImmagine1
        '
        Me.CtrPanMappaImmagine1.BackgroundImage = CType(resources.GetObject("CtrPanMappaImmagine1.BackgroundImage"), System.Drawing.Image)
        Me.CtrPanMappaImmagine1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CtrPanMappaImmagine1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CtrPanMappaImmagine1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrPanMappaImmagine1.Location = New System.Drawing.Point(0, 0)
        Me.CtrPanMappaImmagine1.Name = "CtrPanMappaImmagine1"
        Me.CtrPanMappaImmagine1.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(40, 18), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "Hs", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine1.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(86, 18), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "F", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine1.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(168, 111), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "S1", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine1.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(168, 137), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "S2", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine1.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(117, 183), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "B", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine1.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(84, 53), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "d", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine1.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(39, 211), 10, System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "Hi", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine1.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(112, 59), 12, System.Drawing.Color.LimeGreen, System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer)), 1, "Fv", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine1.PanAreeCircolari.Add(New MideVan.CtrPanMappaImmagine.ACerchio(New System.Drawing.Point(162, 83), 12, System.Drawing.Color.LimeGreen, System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer)), 1, "Hc", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine1.Size = New System.Drawing.Size(318, 251)
        Me.CtrPanMappaImmagine1.TabIndex = 1
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.BackgroundImage = CType(resources.GetObject("TabPage2.BackgroundImage"), System.Drawing.Image)
        Me.TabPage2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabPage2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TabPage2.Controls.Add(Me.p_doppia)
        Me.TabPage2.Location = New System.Drawing.Point(4, 23)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(326, 259)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Mensola DOPPIA"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'p_doppia
        '
        Me.p_doppia.Controls.Add(Me.CtrPanMappaImmagine2)
        Me.p_doppia.Dock = System.Windows.Forms.DockStyle.Fill
        Me.p_doppia.Location = New System.Drawing.Point(3, 3)
        Me.p_doppia.Name = "p_doppia"
        Me.p_doppia.Size = New System.Drawing.Size(316, 249)
        Me.p_doppia.TabIndex = 2
        '
        'CtrPanMappaImmagine2
        '
        Me.CtrPanMappaImmagine2.BackgroundImage = CType(resources.GetObject("CtrPanMappaImmagine2.BackgroundImage"), System.Drawing.Image)
        Me.CtrPanMappaImmagine2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.CtrPanMappaImmagine2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CtrPanMappaImmagine2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CtrPanMappaImmagine2.Location = New System.Drawing.Point(0, 0)
        Me.CtrPanMappaImmagine2.Name = "CtrPanMappaImmagine2"
        Me.CtrPanMappaImmagine2.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(122, 10, 25, 18), System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "Hs", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine2.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(170, 10, 20, 18), System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "F", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine2.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(252, 102, 25, 18), System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "S1", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine2.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(252, 128, 25, 18), System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "S2", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine2.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(166, 43, 20, 18), System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "d", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine2.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(120, 202, 25, 18), System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "Hi", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine2.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(194, 51, 25, 15), System.Drawing.Color.LimeGreen, System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer)), 1, "Fvdx", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine2.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(245, 74, 25, 15), System.Drawing.Color.LimeGreen, System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer)), 1, "Hcdx", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine2.PanAreeRettangolari.Add(New MideVan.CtrPanMappaImmagine.ARettangolo(New System.Drawing.Rectangle(202, 174, 20, 18), System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer)), System.Drawing.Color.FromArgb(CType(CType(130, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer)), 1, "B", MideVan.CtrPanMappaImmagine.StatoArea.Normale))
        Me.CtrPanMappaImmagine2.Size = New System.Drawing.Size(316, 249)
        Me.CtrPanMappaImmagine2.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(4, 291)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 14)
        Me.Label5.TabIndex = 10
        Me.Label5.Text = "Hs ="
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 348)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(22, 14)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "F ="
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(8, 310)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(26, 14)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Hi ="
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(11, 329)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(23, 14)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "B ="
        '
        'c_Hi
        '
        Me.c_Hi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_Hi.ForeColor = System.Drawing.Color.Black
        Me.c_Hi.Location = New System.Drawing.Point(36, 307)
        Me.c_Hi.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_Hi.Name = "c_Hi"
        Me.c_Hi.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_Hi.NumValore = 40.0R
        Me.c_Hi.Size = New System.Drawing.Size(48, 20)
        Me.c_Hi.TabIndex = 19
        '
        'c_F
        '
        Me.c_F.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_F.ForeColor = System.Drawing.Color.Black
        Me.c_F.Location = New System.Drawing.Point(36, 345)
        Me.c_F.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_F.Name = "c_F"
        Me.c_F.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_F.NumValore = 40.0R
        Me.c_F.Size = New System.Drawing.Size(48, 20)
        Me.c_F.TabIndex = 11
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(5, 386)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(29, 14)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "S1 ="
        '
        'c_d
        '
        Me.c_d.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_d.ForeColor = System.Drawing.Color.Black
        Me.c_d.Location = New System.Drawing.Point(36, 364)
        Me.c_d.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_d.Name = "c_d"
        Me.c_d.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_d.NumValore = 20.0R
        Me.c_d.Size = New System.Drawing.Size(48, 20)
        Me.c_d.TabIndex = 25
        '
        'c_S2
        '
        Me.c_S2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_S2.ForeColor = System.Drawing.Color.Black
        Me.c_S2.Location = New System.Drawing.Point(36, 402)
        Me.c_S2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_S2.Name = "c_S2"
        Me.c_S2.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_S2.NumValore = 25.0R
        Me.c_S2.Size = New System.Drawing.Size(48, 20)
        Me.c_S2.TabIndex = 21
        '
        'c_S1
        '
        Me.c_S1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_S1.ForeColor = System.Drawing.Color.Black
        Me.c_S1.Location = New System.Drawing.Point(36, 383)
        Me.c_S1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_S1.Name = "c_S1"
        Me.c_S1.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_S1.NumValore = 15.0R
        Me.c_S1.Size = New System.Drawing.Size(48, 20)
        Me.c_S1.TabIndex = 17
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(6, 367)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(28, 14)
        Me.Label14.TabIndex = 26
        Me.Label14.Text = "ac ="
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(5, 405)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 14)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "S2 ="
        '
        'c_Hs
        '
        Me.c_Hs.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_Hs.ForeColor = System.Drawing.Color.Black
        Me.c_Hs.Location = New System.Drawing.Point(36, 288)
        Me.c_Hs.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.c_Hs.Name = "c_Hs"
        Me.c_Hs.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_Hs.NumValore = 40.0R
        Me.c_Hs.Size = New System.Drawing.Size(48, 20)
        Me.c_Hs.TabIndex = 9
        '
        'CtrPanTendina_OpzGrafiche
        '
        Me.CtrPanTendina_OpzGrafiche.BackColor = System.Drawing.Color.Transparent
        Me.CtrPanTendina_OpzGrafiche.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina_OpzGrafiche.Controls.Add(Me.Panel5)
        Me.CtrPanTendina_OpzGrafiche.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrPanTendina_OpzGrafiche.Location = New System.Drawing.Point(3, 483)
        Me.CtrPanTendina_OpzGrafiche.Name = "CtrPanTendina_OpzGrafiche"
        Me.CtrPanTendina_OpzGrafiche.PanColoreSfondo0 = System.Drawing.SystemColors.InactiveCaptionText
        Me.CtrPanTendina_OpzGrafiche.PanColoreSfondo1 = System.Drawing.Color.AliceBlue
        Me.CtrPanTendina_OpzGrafiche.PanColoreSfondoTitolo0 = System.Drawing.Color.AliceBlue
        Me.CtrPanTendina_OpzGrafiche.PanColoreSfondoTitolo1 = System.Drawing.SystemColors.InactiveCaptionText
        Me.CtrPanTendina_OpzGrafiche.PanColoreTestoTitolo = System.Drawing.SystemColors.ActiveCaption
        Me.CtrPanTendina_OpzGrafiche.PanImmagine = Nothing
        Me.CtrPanTendina_OpzGrafiche.PanTitolo = "  Opzioni Armatura"
        Me.CtrPanTendina_OpzGrafiche.Size = New System.Drawing.Size(336, 294)
        Me.CtrPanTendina_OpzGrafiche.TabIndex = 5
        '
        'Panel5
        '
        Me.Panel5.BackgroundImage = CType(resources.GetObject("Panel5.BackgroundImage"), System.Drawing.Image)
        Me.Panel5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel5.Controls.Add(Me.cb_stfVert)
        Me.Panel5.Controls.Add(Me.Label25)
        Me.Panel5.Controls.Add(Me.Panel8)
        Me.Panel5.Controls.Add(Me.Label24)
        Me.Panel5.Controls.Add(Me.Panel7)
        Me.Panel5.Controls.Add(Me.Label23)
        Me.Panel5.Controls.Add(Me.Panel10)
        Me.Panel5.Controls.Add(Me.Label22)
        Me.Panel5.Controls.Add(Me.c_fer_coprif)
        Me.Panel5.Controls.Add(Me.Panel6)
        Me.Panel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel5.Location = New System.Drawing.Point(0, 20)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(334, 272)
        Me.Panel5.TabIndex = 0
        '
        'cb_stfVert
        '
        Me.cb_stfVert.Location = New System.Drawing.Point(210, 189)
        Me.cb_stfVert.Name = "cb_stfVert"
        Me.cb_stfVert.Size = New System.Drawing.Size(13, 13)
        Me.cb_stfVert.TabIndex = 2
        Me.cb_stfVert.UseVisualStyleBackColor = True
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.White
        Me.Label25.Location = New System.Drawing.Point(208, 187)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(110, 17)
        Me.Label25.TabIndex = 77
        Me.Label25.Text = "   Staffe Verticali"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Transparent
        Me.Panel8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel8.Controls.Add(Me.Label7)
        Me.Panel8.Controls.Add(Me.c_fer_stfvert_passo)
        Me.Panel8.Controls.Add(Me.c_fer_stfvert_phi)
        Me.Panel8.Controls.Add(Me.Label16)
        Me.Panel8.Controls.Add(Me.Label15)
        Me.Panel8.Location = New System.Drawing.Point(203, 194)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(120, 50)
        Me.Panel8.TabIndex = 7
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(40, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(13, 11)
        Me.Label7.TabIndex = 75
        Me.Label7.Text = " ="
        '
        'c_fer_stfvert_passo
        '
        Me.c_fer_stfvert_passo.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_stfvert_passo.Location = New System.Drawing.Point(53, 11)
        Me.c_fer_stfvert_passo.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_stfvert_passo.Name = "c_fer_stfvert_passo"
        Me.c_fer_stfvert_passo.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_stfvert_passo.NumValore = 8.0R
        Me.c_fer_stfvert_passo.Size = New System.Drawing.Size(40, 18)
        Me.c_fer_stfvert_passo.TabIndex = 72
        '
        'c_fer_stfvert_phi
        '
        Me.c_fer_stfvert_phi.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_stfvert_phi.Location = New System.Drawing.Point(53, 28)
        Me.c_fer_stfvert_phi.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_stfvert_phi.Name = "c_fer_stfvert_phi"
        Me.c_fer_stfvert_phi.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_stfvert_phi.NumIndiceUnita = 2
        Me.c_fer_stfvert_phi.NumValore = 1.2R
        Me.c_fer_stfvert_phi.Size = New System.Drawing.Size(40, 18)
        Me.c_fer_stfvert_phi.TabIndex = 74
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label16.Location = New System.Drawing.Point(28, 27)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(13, 16)
        Me.Label16.TabIndex = 76
        Me.Label16.Text = "f"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(14, 14)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(38, 12)
        Me.Label15.TabIndex = 73
        Me.Label15.Text = "passo ="
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.FromArgb(CType(CType(236, Byte), Integer), CType(CType(52, Byte), Integer), CType(CType(43, Byte), Integer))
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.White
        Me.Label24.Location = New System.Drawing.Point(208, 101)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(110, 17)
        Me.Label24.TabIndex = 76
        Me.Label24.Text = "Staffe Orizzontali"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Panel7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel7.Controls.Add(Me.Label10)
        Me.Panel7.Controls.Add(Me.Label2)
        Me.Panel7.Controls.Add(Me.c_fer_stforizz_numextra)
        Me.Panel7.Controls.Add(Me.Label9)
        Me.Panel7.Controls.Add(Me.Label8)
        Me.Panel7.Controls.Add(Me.c_fer_stforizz_passo)
        Me.Panel7.Controls.Add(Me.c_fer_stforizz_phi)
        Me.Panel7.Location = New System.Drawing.Point(203, 109)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(120, 72)
        Me.Panel7.TabIndex = 6
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(1, 44)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(70, 24)
        Me.Label10.TabIndex = 73
        Me.Label10.Text = "n° staffe sotto " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "la mensola  ="
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(36, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 12)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "passo ="
        '
        'c_fer_stforizz_numextra
        '
        Me.c_fer_stforizz_numextra.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_stforizz_numextra.Location = New System.Drawing.Point(75, 51)
        Me.c_fer_stforizz_numextra.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_stforizz_numextra.Name = "c_fer_stforizz_numextra"
        Me.c_fer_stforizz_numextra.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_stforizz_numextra.NumValore = 3.0R
        Me.c_fer_stforizz_numextra.Size = New System.Drawing.Size(25, 18)
        Me.c_fer_stforizz_numextra.TabIndex = 72
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label9.Location = New System.Drawing.Point(50, 26)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(13, 16)
        Me.Label9.TabIndex = 71
        Me.Label9.Text = "f"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(62, 31)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(13, 11)
        Me.Label8.TabIndex = 70
        Me.Label8.Text = " ="
        '
        'c_fer_stforizz_passo
        '
        Me.c_fer_stforizz_passo.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_stforizz_passo.Location = New System.Drawing.Point(75, 10)
        Me.c_fer_stforizz_passo.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_stforizz_passo.Name = "c_fer_stforizz_passo"
        Me.c_fer_stforizz_passo.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_stforizz_passo.NumValore = 8.0R
        Me.c_fer_stforizz_passo.Size = New System.Drawing.Size(40, 18)
        Me.c_fer_stforizz_passo.TabIndex = 67
        '
        'c_fer_stforizz_phi
        '
        Me.c_fer_stforizz_phi.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_stforizz_phi.Location = New System.Drawing.Point(75, 27)
        Me.c_fer_stforizz_phi.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_stforizz_phi.Name = "c_fer_stforizz_phi"
        Me.c_fer_stforizz_phi.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_stforizz_phi.NumIndiceUnita = 2
        Me.c_fer_stforizz_phi.NumValore = 1.2R
        Me.c_fer_stforizz_phi.Size = New System.Drawing.Size(40, 18)
        Me.c_fer_stforizz_phi.TabIndex = 69
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(15, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(195, Byte), Integer))
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.White
        Me.Label23.Location = New System.Drawing.Point(208, 3)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(110, 17)
        Me.Label23.TabIndex = 75
        Me.Label23.Text = "Ferro Principale"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.Transparent
        Me.Panel10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel10.Controls.Add(Me.Label21)
        Me.Panel10.Controls.Add(Me.c_fer_princ_num)
        Me.Panel10.Controls.Add(Me.c_fer_princ_rf)
        Me.Panel10.Controls.Add(Me.Label19)
        Me.Panel10.Controls.Add(Me.Label20)
        Me.Panel10.Controls.Add(Me.Label18)
        Me.Panel10.Controls.Add(Me.c_fer_princ_l0)
        Me.Panel10.Controls.Add(Me.c_fer_princ_phi)
        Me.Panel10.Controls.Add(Me.Label17)
        Me.Panel10.Controls.Add(Me.Label26)
        Me.Panel10.Location = New System.Drawing.Point(203, 11)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(120, 85)
        Me.Panel10.TabIndex = 5
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(22, 64)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(24, 12)
        Me.Label21.TabIndex = 80
        Me.Label21.Text = "Rf ="
        '
        'c_fer_princ_num
        '
        Me.c_fer_princ_num.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_princ_num.Location = New System.Drawing.Point(46, 10)
        Me.c_fer_princ_num.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_princ_num.Name = "c_fer_princ_num"
        Me.c_fer_princ_num.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_princ_num.NumValore = 2.0R
        Me.c_fer_princ_num.Size = New System.Drawing.Size(40, 18)
        Me.c_fer_princ_num.TabIndex = 72
        '
        'c_fer_princ_rf
        '
        Me.c_fer_princ_rf.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_princ_rf.Location = New System.Drawing.Point(46, 61)
        Me.c_fer_princ_rf.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_princ_rf.Name = "c_fer_princ_rf"
        Me.c_fer_princ_rf.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Nessuna, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_princ_rf.NumValore = 50.0R
        Me.c_fer_princ_rf.Size = New System.Drawing.Size(25, 18)
        Me.c_fer_princ_rf.TabIndex = 79
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Symbol", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.Label19.Location = New System.Drawing.Point(22, 25)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 16)
        Me.Label19.TabIndex = 76
        Me.Label19.Text = "f"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(23, 47)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(23, 12)
        Me.Label20.TabIndex = 78
        Me.Label20.Text = "L0 ="
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(24, 13)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(22, 12)
        Me.Label18.TabIndex = 73
        Me.Label18.Text = "n° ="
        '
        'c_fer_princ_l0
        '
        Me.c_fer_princ_l0.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_princ_l0.Location = New System.Drawing.Point(46, 44)
        Me.c_fer_princ_l0.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_princ_l0.Name = "c_fer_princ_l0"
        Me.c_fer_princ_l0.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_princ_l0.NumValore = 80.0R
        Me.c_fer_princ_l0.Size = New System.Drawing.Size(40, 18)
        Me.c_fer_princ_l0.TabIndex = 77
        '
        'c_fer_princ_phi
        '
        Me.c_fer_princ_phi.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_princ_phi.Location = New System.Drawing.Point(46, 27)
        Me.c_fer_princ_phi.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_princ_phi.Name = "c_fer_princ_phi"
        Me.c_fer_princ_phi.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_princ_phi.NumIndiceUnita = 2
        Me.c_fer_princ_phi.NumValore = 1.6R
        Me.c_fer_princ_phi.Size = New System.Drawing.Size(40, 18)
        Me.c_fer_princ_phi.TabIndex = 74
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(33, 31)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(13, 11)
        Me.Label17.TabIndex = 75
        Me.Label17.Text = " ="
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(70, 63)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(17, 14)
        Me.Label26.TabIndex = 81
        Me.Label26.Text = "%"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(202, 250)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(72, 14)
        Me.Label22.TabIndex = 75
        Me.Label22.Text = "copriferro ="
        '
        'c_fer_coprif
        '
        Me.c_fer_coprif.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_fer_coprif.Location = New System.Drawing.Point(274, 247)
        Me.c_fer_coprif.Margin = New System.Windows.Forms.Padding(2, 3, 2, 3)
        Me.c_fer_coprif.Name = "c_fer_coprif"
        Me.c_fer_coprif.NumGrandezza = New MideVan.UMisGrandezza("", MideVan.UMis.Dimensione.Lunghezza, MideVan.UMis.TipoDimensione.Diretta, 1.0R)
        Me.c_fer_coprif.NumValore = 2.5R
        Me.c_fer_coprif.Size = New System.Drawing.Size(48, 20)
        Me.c_fer_coprif.TabIndex = 74
        '
        'Panel6
        '
        Me.Panel6.BackgroundImage = CType(resources.GetObject("Panel6.BackgroundImage"), System.Drawing.Image)
        Me.Panel6.Location = New System.Drawing.Point(4, 12)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(195, 253)
        Me.Panel6.TabIndex = 0
        '
        'CtrPanTendina_Opzioni
        '
        Me.CtrPanTendina_Opzioni.BackColor = System.Drawing.Color.Transparent
        Me.CtrPanTendina_Opzioni.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CtrPanTendina_Opzioni.Controls.Add(Me.Panel3)
        Me.CtrPanTendina_Opzioni.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrPanTendina_Opzioni.Location = New System.Drawing.Point(3, 783)
        Me.CtrPanTendina_Opzioni.Name = "CtrPanTendina_Opzioni"
        Me.CtrPanTendina_Opzioni.PanColoreSfondo0 = System.Drawing.SystemColors.InactiveCaptionText
        Me.CtrPanTendina_Opzioni.PanColoreSfondo1 = System.Drawing.Color.AliceBlue
        Me.CtrPanTendina_Opzioni.PanColoreSfondoTitolo0 = System.Drawing.Color.AliceBlue
        Me.CtrPanTendina_Opzioni.PanColoreSfondoTitolo1 = System.Drawing.SystemColors.InactiveCaptionText
        Me.CtrPanTendina_Opzioni.PanColoreTestoTitolo = System.Drawing.SystemColors.ActiveCaption
        Me.CtrPanTendina_Opzioni.PanImmagine = Nothing
        Me.CtrPanTendina_Opzioni.PanTitolo = "  Opzioni"
        Me.CtrPanTendina_Opzioni.Size = New System.Drawing.Size(336, 112)
        Me.CtrPanTendina_Opzioni.TabIndex = 4
        '
        'Panel3
        '
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Panel3.Controls.Add(Me.cmb_img_sondo)
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Controls.Add(Me.GroupBox2)
        Me.Panel3.Controls.Add(Me.GroupBox1)
        Me.Panel3.Controls.Add(Me.Label30)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 20)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(334, 90)
        Me.Panel3.TabIndex = 0
        '
        'cmb_img_sondo
        '
        Me.cmb_img_sondo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmb_img_sondo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmb_img_sondo.FormattingEnabled = True
        Me.cmb_img_sondo.Location = New System.Drawing.Point(222, 59)
        Me.cmb_img_sondo.Name = "cmb_img_sondo"
        Me.cmb_img_sondo.Size = New System.Drawing.Size(86, 22)
        Me.cmb_img_sondo.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lb_tipo_acc)
        Me.GroupBox3.Controls.Add(Me.lb_tipo_cls)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.Label27)
        Me.GroupBox3.Location = New System.Drawing.Point(211, 0)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(106, 45)
        Me.GroupBox3.TabIndex = 20
        Me.GroupBox3.TabStop = False
        '
        'lb_tipo_acc
        '
        Me.lb_tipo_acc.AutoSize = True
        Me.lb_tipo_acc.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_tipo_acc.Location = New System.Drawing.Point(55, 26)
        Me.lb_tipo_acc.Name = "lb_tipo_acc"
        Me.lb_tipo_acc.Size = New System.Drawing.Size(25, 14)
        Me.lb_tipo_acc.TabIndex = 3
        Me.lb_tipo_acc.Text = "- - -"
        '
        'lb_tipo_cls
        '
        Me.lb_tipo_cls.AutoSize = True
        Me.lb_tipo_cls.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_tipo_cls.Location = New System.Drawing.Point(55, 12)
        Me.lb_tipo_cls.Name = "lb_tipo_cls"
        Me.lb_tipo_cls.Size = New System.Drawing.Size(25, 14)
        Me.lb_tipo_cls.TabIndex = 2
        Me.lb_tipo_cls.Text = "- - -"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(4, 26)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(55, 14)
        Me.Label28.TabIndex = 1
        Me.Label28.Text = "Acciaio = "
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(21, 12)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(38, 14)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "CLs = "
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cb_sforzi)
        Me.GroupBox2.Controls.Add(Me.cb_quote)
        Me.GroupBox2.Controls.Add(Me.Panel9)
        Me.GroupBox2.Controls.Add(Me.cb_ferri)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 0)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(106, 82)
        Me.GroupBox2.TabIndex = 19
        Me.GroupBox2.TabStop = False
        '
        'cb_sforzi
        '
        Me.cb_sforzi.AutoSize = True
        Me.cb_sforzi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_sforzi.Location = New System.Drawing.Point(6, 63)
        Me.cb_sforzi.Name = "cb_sforzi"
        Me.cb_sforzi.Size = New System.Drawing.Size(55, 18)
        Me.cb_sforzi.TabIndex = 6
        Me.cb_sforzi.Text = "Sforzi"
        Me.cb_sforzi.UseVisualStyleBackColor = True
        '
        'cb_quote
        '
        Me.cb_quote.AutoSize = True
        Me.cb_quote.Checked = True
        Me.cb_quote.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_quote.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_quote.Location = New System.Drawing.Point(6, 45)
        Me.cb_quote.Name = "cb_quote"
        Me.cb_quote.Size = New System.Drawing.Size(55, 18)
        Me.cb_quote.TabIndex = 4
        Me.cb_quote.Text = "Quote"
        Me.cb_quote.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel9.Controls.Add(Me.rb_fer_ingombro)
        Me.Panel9.Controls.Add(Me.rb_fer_assi)
        Me.Panel9.Location = New System.Drawing.Point(49, 10)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(50, 35)
        Me.Panel9.TabIndex = 2
        '
        'rb_fer_ingombro
        '
        Me.rb_fer_ingombro.AutoSize = True
        Me.rb_fer_ingombro.Checked = True
        Me.rb_fer_ingombro.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_fer_ingombro.Location = New System.Drawing.Point(2, 16)
        Me.rb_fer_ingombro.Name = "rb_fer_ingombro"
        Me.rb_fer_ingombro.Size = New System.Drawing.Size(47, 18)
        Me.rb_fer_ingombro.TabIndex = 5
        Me.rb_fer_ingombro.TabStop = True
        Me.rb_fer_ingombro.Text = "pieni"
        Me.rb_fer_ingombro.UseVisualStyleBackColor = True
        '
        'rb_fer_assi
        '
        Me.rb_fer_assi.AutoSize = True
        Me.rb_fer_assi.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_fer_assi.Location = New System.Drawing.Point(2, 0)
        Me.rb_fer_assi.Name = "rb_fer_assi"
        Me.rb_fer_assi.Size = New System.Drawing.Size(45, 18)
        Me.rb_fer_assi.TabIndex = 4
        Me.rb_fer_assi.Text = "assi"
        Me.rb_fer_assi.UseVisualStyleBackColor = True
        '
        'cb_ferri
        '
        Me.cb_ferri.AutoSize = True
        Me.cb_ferri.Checked = True
        Me.cb_ferri.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_ferri.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ferri.Location = New System.Drawing.Point(6, 14)
        Me.cb_ferri.Name = "cb_ferri"
        Me.cb_ferri.Size = New System.Drawing.Size(63, 18)
        Me.cb_ferri.TabIndex = 5
        Me.cb_ferri.Text = "Ferri     "
        Me.cb_ferri.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rb_mens_gradiente)
        Me.GroupBox1.Controls.Add(Me.rb_mens_vuoto)
        Me.GroupBox1.Controls.Add(Me.rb_mens_cls)
        Me.GroupBox1.Controls.Add(Me.rb_mens_diag)
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(118, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(88, 82)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Mensola"
        '
        'rb_mens_gradiente
        '
        Me.rb_mens_gradiente.AutoSize = True
        Me.rb_mens_gradiente.Checked = True
        Me.rb_mens_gradiente.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_mens_gradiente.Location = New System.Drawing.Point(8, 15)
        Me.rb_mens_gradiente.Name = "rb_mens_gradiente"
        Me.rb_mens_gradiente.Size = New System.Drawing.Size(81, 18)
        Me.rb_mens_gradiente.TabIndex = 0
        Me.rb_mens_gradiente.TabStop = True
        Me.rb_mens_gradiente.Text = "Gradientata"
        Me.rb_mens_gradiente.UseVisualStyleBackColor = True
        '
        'rb_mens_vuoto
        '
        Me.rb_mens_vuoto.AutoSize = True
        Me.rb_mens_vuoto.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_mens_vuoto.Location = New System.Drawing.Point(8, 63)
        Me.rb_mens_vuoto.Name = "rb_mens_vuoto"
        Me.rb_mens_vuoto.Size = New System.Drawing.Size(54, 18)
        Me.rb_mens_vuoto.TabIndex = 3
        Me.rb_mens_vuoto.Text = "Vuota"
        Me.rb_mens_vuoto.UseVisualStyleBackColor = True
        '
        'rb_mens_cls
        '
        Me.rb_mens_cls.AutoSize = True
        Me.rb_mens_cls.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_mens_cls.Location = New System.Drawing.Point(8, 31)
        Me.rb_mens_cls.Name = "rb_mens_cls"
        Me.rb_mens_cls.Size = New System.Drawing.Size(40, 18)
        Me.rb_mens_cls.TabIndex = 1
        Me.rb_mens_cls.Text = "Cls"
        Me.rb_mens_cls.UseVisualStyleBackColor = True
        '
        'rb_mens_diag
        '
        Me.rb_mens_diag.AutoSize = True
        Me.rb_mens_diag.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_mens_diag.Location = New System.Drawing.Point(8, 47)
        Me.rb_mens_diag.Name = "rb_mens_diag"
        Me.rb_mens_diag.Size = New System.Drawing.Size(73, 18)
        Me.rb_mens_diag.TabIndex = 2
        Me.rb_mens_diag.Text = "Campitura"
        Me.rb_mens_diag.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(215, 46)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(105, 14)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "immagine di sfondo :"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Button6)
        Me.Panel1.Controls.Add(Me.Button5)
        Me.Panel1.Controls.Add(Me.Button4)
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.lb_sv)
        Me.Panel1.Controls.Add(Me.lb_so)
        Me.Panel1.Controls.Add(Me.lb_verTot)
        Me.Panel1.Controls.Add(Me.lb_verificaAcc)
        Me.Panel1.Controls.Add(Me.lb_verificaCls)
        Me.Panel1.Controls.Add(Me.lb_tgphi)
        Me.Panel1.Controls.Add(Me.lb_tipomensola)
        Me.Panel1.Controls.Add(Me.c_cad)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(568, 953)
        Me.Panel1.TabIndex = 4
        '
        'Button6
        '
        Me.Button6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button6.Image = CType(resources.GetObject("Button6.Image"), System.Drawing.Image)
        Me.Button6.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button6.Location = New System.Drawing.Point(167, 7)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(35, 25)
        Me.Button6.TabIndex = 43
        Me.Button6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button6, "Verifica Completa")
        Me.Button6.UseVisualStyleBackColor = True
        Me.Button6.Visible = False
        '
        'Button5
        '
        Me.Button5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button5.Image = CType(resources.GetObject("Button5.Image"), System.Drawing.Image)
        Me.Button5.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button5.Location = New System.Drawing.Point(126, 7)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(35, 25)
        Me.Button5.TabIndex = 42
        Me.Button5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button5, "Verifica Completa")
        Me.Button5.UseVisualStyleBackColor = True
        Me.Button5.Visible = False
        '
        'Button4
        '
        Me.Button4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button4.Location = New System.Drawing.Point(85, 7)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(35, 25)
        Me.Button4.TabIndex = 41
        Me.Button4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button4, "Verifica Completa")
        Me.Button4.UseVisualStyleBackColor = True
        Me.Button4.Visible = False
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button3.Location = New System.Drawing.Point(44, 7)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(35, 25)
        Me.Button3.TabIndex = 40
        Me.Button3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button3, "Verifica Completa")
        Me.Button3.UseVisualStyleBackColor = True
        Me.Button3.Visible = False
        '
        'Button1
        '
        Me.Button1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Button1.Location = New System.Drawing.Point(3, 7)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(35, 25)
        Me.Button1.TabIndex = 39
        Me.Button1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ToolTip1.SetToolTip(Me.Button1, "Verifica Completa")
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'lb_sv
        '
        Me.lb_sv.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_sv.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_sv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_sv.ContextMenuStrip = Me.ContextMenuStrip2
        Me.lb_sv.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_sv.ForeColor = System.Drawing.Color.Black
        Me.lb_sv.Location = New System.Drawing.Point(409, 202)
        Me.lb_sv.Name = "lb_sv"
        Me.lb_sv.Size = New System.Drawing.Size(146, 47)
        Me.lb_sv.TabIndex = 15
        Me.lb_sv.Text = "aree min Sv"
        Me.lb_sv.Visible = False
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ApriToolStripMenuItem1})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(238, 26)
        '
        'ApriToolStripMenuItem1
        '
        Me.ApriToolStripMenuItem1.Image = CType(resources.GetObject("ApriToolStripMenuItem1.Image"), System.Drawing.Image)
        Me.ApriToolStripMenuItem1.Name = "ApriToolStripMenuItem1"
        Me.ApriToolStripMenuItem1.Size = New System.Drawing.Size(237, 22)
        Me.ApriToolStripMenuItem1.Text = "Apri ""Risultati singolo sestetto"""
        '
        'lb_so
        '
        Me.lb_so.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_so.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_so.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_so.ContextMenuStrip = Me.ContextMenuStrip2
        Me.lb_so.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_so.ForeColor = System.Drawing.Color.Black
        Me.lb_so.Location = New System.Drawing.Point(409, 153)
        Me.lb_so.Name = "lb_so"
        Me.lb_so.Size = New System.Drawing.Size(146, 47)
        Me.lb_so.TabIndex = 14
        Me.lb_so.Text = "aree min So"
        Me.lb_so.Visible = False
        '
        'lb_verTot
        '
        Me.lb_verTot.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_verTot.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_verTot.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_verTot.ContextMenuStrip = Me.ContextMenuStrip2
        Me.lb_verTot.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_verTot.ForeColor = System.Drawing.Color.Black
        Me.lb_verTot.Location = New System.Drawing.Point(409, 254)
        Me.lb_verTot.Name = "lb_verTot"
        Me.lb_verTot.Size = New System.Drawing.Size(146, 47)
        Me.lb_verTot.TabIndex = 5
        Me.lb_verTot.Text = "verif tot"
        Me.lb_verTot.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lb_verTot.Visible = False
        '
        'lb_verificaAcc
        '
        Me.lb_verificaAcc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_verificaAcc.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_verificaAcc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_verificaAcc.ContextMenuStrip = Me.ContextMenuStrip2
        Me.lb_verificaAcc.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_verificaAcc.ForeColor = System.Drawing.Color.Black
        Me.lb_verificaAcc.Location = New System.Drawing.Point(409, 104)
        Me.lb_verificaAcc.Name = "lb_verificaAcc"
        Me.lb_verificaAcc.Size = New System.Drawing.Size(146, 47)
        Me.lb_verificaAcc.TabIndex = 4
        Me.lb_verificaAcc.Text = "verifica acciaio"
        Me.lb_verificaAcc.Visible = False
        '
        'lb_verificaCls
        '
        Me.lb_verificaCls.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_verificaCls.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_verificaCls.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_verificaCls.ContextMenuStrip = Me.ContextMenuStrip2
        Me.lb_verificaCls.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_verificaCls.ForeColor = System.Drawing.Color.Black
        Me.lb_verificaCls.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.lb_verificaCls.Location = New System.Drawing.Point(409, 55)
        Me.lb_verificaCls.Name = "lb_verificaCls"
        Me.lb_verificaCls.Size = New System.Drawing.Size(146, 47)
        Me.lb_verificaCls.TabIndex = 3
        Me.lb_verificaCls.Text = "verifica cls"
        Me.lb_verificaCls.Visible = False
        '
        'lb_tgphi
        '
        Me.lb_tgphi.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_tgphi.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_tgphi.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_tgphi.ContextMenuStrip = Me.ContextMenuStrip2
        Me.lb_tgphi.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_tgphi.ForeColor = System.Drawing.Color.Black
        Me.lb_tgphi.Location = New System.Drawing.Point(409, 36)
        Me.lb_tgphi.Name = "lb_tgphi"
        Me.lb_tgphi.Size = New System.Drawing.Size(146, 17)
        Me.lb_tgphi.TabIndex = 2
        Me.lb_tgphi.Text = "verif phi"
        Me.lb_tgphi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_tipomensola
        '
        Me.lb_tipomensola.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lb_tipomensola.AutoSize = True
        Me.lb_tipomensola.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_tipomensola.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_tipomensola.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_tipomensola.ForeColor = System.Drawing.Color.Blue
        Me.lb_tipomensola.Location = New System.Drawing.Point(452, 11)
        Me.lb_tipomensola.Name = "lb_tipomensola"
        Me.lb_tipomensola.Size = New System.Drawing.Size(103, 17)
        Me.lb_tipomensola.TabIndex = 1
        Me.lb_tipomensola.Text = "Mensola Singola"
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.Color.White
        Me.c_cad.BackgroundImage = CType(resources.GetObject("c_cad.BackgroundImage"), System.Drawing.Image)
        Me.c_cad.CadDisegnoSpessoreMassimo = 1000.0!
        Me.c_cad.CadMarginiColoreSfondo = System.Drawing.Color.FromArgb(CType(CType(188, Byte), Integer), CType(CType(208, Byte), Integer), CType(CType(241, Byte), Integer))
        Me.c_cad.CadModoMargini = MideVan.CtrMiniCad.ModoMargini.Colore
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.ContextMenuStrip = Me.ContextMenuStrip1
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 0)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(566, 951)
        Me.c_cad.TabIndex = 0
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.OttimizzaToolStripMenuItem, Me.ToolStripSeparator2, Me.ZoomFinestraToolStripMenuItem, Me.ToolStripSeparator3, Me.MisuraDistanzaToolStripMenuItem, Me.SalvaImmagineToolStripMenuItem, Me.SalvaDXFToolStripMenuItem, Me.ToolStripSeparator4, Me.cms_annulla})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(167, 154)
        '
        'OttimizzaToolStripMenuItem
        '
        Me.OttimizzaToolStripMenuItem.Image = CType(resources.GetObject("OttimizzaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.OttimizzaToolStripMenuItem.Name = "OttimizzaToolStripMenuItem"
        Me.OttimizzaToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.OttimizzaToolStripMenuItem.Text = "Ottimizza"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(163, 6)
        '
        'ZoomFinestraToolStripMenuItem
        '
        Me.ZoomFinestraToolStripMenuItem.Image = CType(resources.GetObject("ZoomFinestraToolStripMenuItem.Image"), System.Drawing.Image)
        Me.ZoomFinestraToolStripMenuItem.Name = "ZoomFinestraToolStripMenuItem"
        Me.ZoomFinestraToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.ZoomFinestraToolStripMenuItem.Text = "Zoom Finestra"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(163, 6)
        '
        'MisuraDistanzaToolStripMenuItem
        '
        Me.MisuraDistanzaToolStripMenuItem.Image = CType(resources.GetObject("MisuraDistanzaToolStripMenuItem.Image"), System.Drawing.Image)
        Me.MisuraDistanzaToolStripMenuItem.Name = "MisuraDistanzaToolStripMenuItem"
        Me.MisuraDistanzaToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.MisuraDistanzaToolStripMenuItem.Text = "Misura Distanza"
        '
        'SalvaImmagineToolStripMenuItem
        '
        Me.SalvaImmagineToolStripMenuItem.Image = CType(resources.GetObject("SalvaImmagineToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SalvaImmagineToolStripMenuItem.Name = "SalvaImmagineToolStripMenuItem"
        Me.SalvaImmagineToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.SalvaImmagineToolStripMenuItem.Text = "Salva Immagine"
        '
        'SalvaDXFToolStripMenuItem
        '
        Me.SalvaDXFToolStripMenuItem.Image = CType(resources.GetObject("SalvaDXFToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SalvaDXFToolStripMenuItem.Name = "SalvaDXFToolStripMenuItem"
        Me.SalvaDXFToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.SalvaDXFToolStripMenuItem.Text = "Salva DXF"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(163, 6)
        '
        'cms_annulla
        '
        Me.cms_annulla.Image = CType(resources.GetObject("cms_annulla.Image"), System.Drawing.Image)
        Me.cms_annulla.Name = "cms_annulla"
        Me.cms_annulla.Size = New System.Drawing.Size(166, 22)
        Me.cms_annulla.Text = "Annulla Funzione"
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Panel1)
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.Panel2)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(912, 953)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(912, 1002)
        Me.ToolStripContainer1.TabIndex = 5
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'Principale
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(912, 1002)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Principale"
        Me.Text = "Principale"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.CtrPanColonna1.ResumeLayout(False)
        Me.CtrTendina_geometria.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Tab_mensole.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.p_singola.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.p_doppia.ResumeLayout(False)
        Me.CtrPanTendina_OpzGrafiche.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.CtrPanTendina_Opzioni.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ContextMenuStrip2.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
