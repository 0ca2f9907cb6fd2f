<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormVerificaSezione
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
        Me.c_cad = New MideVan.CtrMiniCad()
        Me.c_tb_prog = New System.Windows.Forms.TrackBar()
        Me.c_tb_step = New System.Windows.Forms.TrackBar()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_pfr = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_mz = New System.Windows.Forms.TextBox()
        Me.c_my = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.c_sle = New System.Windows.Forms.RadioButton()
        Me.c_slu = New System.Windows.Forms.RadioButton()
        Me.c_espfuo = New System.Windows.Forms.Button()
        Me.c_orisol = New System.Windows.Forms.CheckBox()
        Me.c_cb_pses = New System.Windows.Forms.ComboBox()
        Me.c_cb_pcas = New System.Windows.Forms.ComboBox()
        Me.c_lb_step = New System.Windows.Forms.Label()
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_cb_tenfer = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.c_parz = New System.Windows.Forms.CheckBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PanVis_c = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.panSoll_c = New System.Windows.Forms.Panel()
        Me.c_cavoridotto = New System.Windows.Forms.Label()
        Me.c_momFessMeno = New System.Windows.Forms.Button()
        Me.c_momFessPiu = New System.Windows.Forms.Button()
        Me.c_momUltimMeno = New System.Windows.Forms.Button()
        Me.c_momUltimPiu = New System.Windows.Forms.Button()
        Me.c_momDecMeno = New System.Windows.Forms.Button()
        Me.c_momDecpiu = New System.Windows.Forms.Button()
        Me.c_n = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_tb_prog, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.c_tb_step, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.PanVis_c.SuspendLayout()
        Me.panSoll_c.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_cad
        '
        Me.c_cad.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.Location = New System.Drawing.Point(4, 4)
        Me.c_cad.Margin = New System.Windows.Forms.Padding(6)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(635, 586)
        Me.c_cad.TabIndex = 0
        '
        'c_tb_prog
        '
        Me.c_tb_prog.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_tb_prog.LargeChange = 10
        Me.c_tb_prog.Location = New System.Drawing.Point(10, 360)
        Me.c_tb_prog.Maximum = 100
        Me.c_tb_prog.Name = "c_tb_prog"
        Me.c_tb_prog.Size = New System.Drawing.Size(254, 45)
        Me.c_tb_prog.TabIndex = 3
        Me.c_tip.SetToolTip(Me.c_tb_prog, "Progressiva di verifica")
        '
        'c_tb_step
        '
        Me.c_tb_step.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_tb_step.LargeChange = 10
        Me.c_tb_step.Location = New System.Drawing.Point(12, 282)
        Me.c_tb_step.Name = "c_tb_step"
        Me.c_tb_step.Size = New System.Drawing.Size(173, 45)
        Me.c_tb_step.TabIndex = 4
        Me.c_tip.SetToolTip(Me.c_tb_step, "Step attuale")
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 264)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(32, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Step:"
        Me.c_tip.SetToolTip(Me.Label1, "Step attuale")
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 344)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Progressiva:"
        Me.c_tip.SetToolTip(Me.Label2, "Progressiva di verifica")
        '
        'c_pfr
        '
        Me.c_pfr.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_pfr.AutoSize = True
        Me.c_pfr.Checked = True
        Me.c_pfr.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_pfr.Location = New System.Drawing.Point(8, 232)
        Me.c_pfr.Name = "c_pfr"
        Me.c_pfr.Size = New System.Drawing.Size(123, 17)
        Me.c_pfr.TabIndex = 10
        Me.c_pfr.Text = "Pressoflessione retta"
        Me.c_tip.SetToolTip(Me.c_pfr, "Impone che la sezione lavori a pressoflessione retta")
        Me.c_pfr.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 157)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Mz:"
        Me.c_tip.SetToolTip(Me.Label4, "Momento flettente attorno all'asse z (principale)")
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 135)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(24, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "My:"
        Me.c_tip.SetToolTip(Me.Label5, "Momento flettente attorno all'asse y (secondario)")
        '
        'c_mz
        '
        Me.c_mz.Location = New System.Drawing.Point(31, 155)
        Me.c_mz.Name = "c_mz"
        Me.c_mz.Size = New System.Drawing.Size(84, 20)
        Me.c_mz.TabIndex = 23
        '
        'c_my
        '
        Me.c_my.Location = New System.Drawing.Point(31, 133)
        Me.c_my.Name = "c_my"
        Me.c_my.Size = New System.Drawing.Size(84, 20)
        Me.c_my.TabIndex = 22
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.c_sle)
        Me.Panel1.Controls.Add(Me.c_slu)
        Me.Panel1.Location = New System.Drawing.Point(28, 194)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(104, 30)
        Me.Panel1.TabIndex = 18
        '
        'c_sle
        '
        Me.c_sle.AutoSize = True
        Me.c_sle.Location = New System.Drawing.Point(54, 6)
        Me.c_sle.Name = "c_sle"
        Me.c_sle.Size = New System.Drawing.Size(45, 17)
        Me.c_sle.TabIndex = 1
        Me.c_sle.TabStop = True
        Me.c_sle.Text = "SLE"
        Me.c_sle.UseVisualStyleBackColor = True
        '
        'c_slu
        '
        Me.c_slu.AutoSize = True
        Me.c_slu.Location = New System.Drawing.Point(4, 6)
        Me.c_slu.Name = "c_slu"
        Me.c_slu.Size = New System.Drawing.Size(46, 17)
        Me.c_slu.TabIndex = 0
        Me.c_slu.TabStop = True
        Me.c_slu.Text = "SLU"
        Me.c_slu.UseVisualStyleBackColor = True
        '
        'c_espfuo
        '
        Me.c_espfuo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_espfuo.Location = New System.Drawing.Point(136, 228)
        Me.c_espfuo.Name = "c_espfuo"
        Me.c_espfuo.Size = New System.Drawing.Size(56, 23)
        Me.c_espfuo.TabIndex = 17
        Me.c_espfuo.Text = "Fuoco"
        Me.c_espfuo.UseVisualStyleBackColor = True
        '
        'c_orisol
        '
        Me.c_orisol.AutoSize = True
        Me.c_orisol.Checked = True
        Me.c_orisol.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_orisol.Location = New System.Drawing.Point(8, 22)
        Me.c_orisol.Name = "c_orisol"
        Me.c_orisol.Size = New System.Drawing.Size(171, 17)
        Me.c_orisol.TabIndex = 2
        Me.c_orisol.Text = "Leggi sollecitazioni da un Caso"
        Me.c_tip.SetToolTip(Me.c_orisol, "Legge le sollecitazioni dal caso di carico specificato")
        Me.c_orisol.UseVisualStyleBackColor = True
        '
        'c_cb_pses
        '
        Me.c_cb_pses.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_pses.FormattingEnabled = True
        Me.c_cb_pses.Location = New System.Drawing.Point(8, 72)
        Me.c_cb_pses.Name = "c_cb_pses"
        Me.c_cb_pses.Size = New System.Drawing.Size(172, 21)
        Me.c_cb_pses.TabIndex = 1
        Me.c_tip.SetToolTip(Me.c_cb_pses, "Sestetto selezionato")
        '
        'c_cb_pcas
        '
        Me.c_cb_pcas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_pcas.FormattingEnabled = True
        Me.c_cb_pcas.Location = New System.Drawing.Point(8, 45)
        Me.c_cb_pcas.Name = "c_cb_pcas"
        Me.c_cb_pcas.Size = New System.Drawing.Size(172, 21)
        Me.c_cb_pcas.TabIndex = 0
        Me.c_tip.SetToolTip(Me.c_cb_pcas, "Caso di carico selezionato")
        '
        'c_lb_step
        '
        Me.c_lb_step.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_lb_step.Location = New System.Drawing.Point(41, 260)
        Me.c_lb_step.Name = "c_lb_step"
        Me.c_lb_step.Size = New System.Drawing.Size(215, 20)
        Me.c_lb_step.TabIndex = 18
        Me.c_lb_step.Text = "Descrizione dello Step"
        Me.c_lb_step.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tip.SetToolTip(Me.c_lb_step, "Descrizione dello step attuale")
        '
        'c_cb_tenfer
        '
        Me.c_cb_tenfer.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cb_tenfer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cb_tenfer.FormattingEnabled = True
        Me.c_cb_tenfer.Location = New System.Drawing.Point(116, 14)
        Me.c_cb_tenfer.Name = "c_cb_tenfer"
        Me.c_cb_tenfer.Size = New System.Drawing.Size(135, 21)
        Me.c_cb_tenfer.TabIndex = 19
        Me.c_tip.SetToolTip(Me.c_cb_tenfer, "Caso di carico selezionato")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 113)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(18, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "N:"
        Me.c_tip.SetToolTip(Me.Label3, "Sforzo normale agente")
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label8.Location = New System.Drawing.Point(156, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(68, 20)
        Me.Label8.TabIndex = 26
        Me.Label8.Text = "Mz decom. :"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tip.SetToolTip(Me.Label8, "Descrizione dello step attuale")
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label9.Location = New System.Drawing.Point(156, 136)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(68, 20)
        Me.Label9.TabIndex = 29
        Me.Label9.Text = "Mz ultim. :"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tip.SetToolTip(Me.Label9, "Descrizione dello step attuale")
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label10.Location = New System.Drawing.Point(156, 166)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(62, 20)
        Me.Label10.TabIndex = 32
        Me.Label10.Text = "Mz fess. :"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_tip.SetToolTip(Me.Label10, "Descrizione dello step attuale")
        '
        'c_parz
        '
        Me.c_parz.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_parz.AutoSize = True
        Me.c_parz.Checked = True
        Me.c_parz.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_parz.Location = New System.Drawing.Point(138, 200)
        Me.c_parz.Name = "c_parz"
        Me.c_parz.Size = New System.Drawing.Size(100, 17)
        Me.c_parz.TabIndex = 34
        Me.c_parz.Text = "Parzializzazione"
        Me.c_tip.SetToolTip(Me.c_parz, "Impone che la sezione lavori a pressoflessione retta")
        Me.c_parz.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.PanVis_c)
        Me.Panel2.Controls.Add(Me.panSoll_c)
        Me.Panel2.Location = New System.Drawing.Point(643, 6)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(279, 582)
        Me.Panel2.TabIndex = 21
        '
        'PanVis_c
        '
        Me.PanVis_c.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanVis_c.Controls.Add(Me.Label7)
        Me.PanVis_c.Controls.Add(Me.c_cb_tenfer)
        Me.PanVis_c.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanVis_c.Location = New System.Drawing.Point(0, 416)
        Me.PanVis_c.Name = "PanVis_c"
        Me.PanVis_c.Size = New System.Drawing.Size(275, 110)
        Me.PanVis_c.TabIndex = 4
        Me.PanVis_c.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(0, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(63, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Visualizza"
        '
        'panSoll_c
        '
        Me.panSoll_c.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panSoll_c.Controls.Add(Me.c_cavoridotto)
        Me.panSoll_c.Controls.Add(Me.c_parz)
        Me.panSoll_c.Controls.Add(Me.c_momFessMeno)
        Me.panSoll_c.Controls.Add(Me.Label10)
        Me.panSoll_c.Controls.Add(Me.c_momFessPiu)
        Me.panSoll_c.Controls.Add(Me.c_momUltimMeno)
        Me.panSoll_c.Controls.Add(Me.Label9)
        Me.panSoll_c.Controls.Add(Me.c_momUltimPiu)
        Me.panSoll_c.Controls.Add(Me.c_momDecMeno)
        Me.panSoll_c.Controls.Add(Me.Label8)
        Me.panSoll_c.Controls.Add(Me.c_momDecpiu)
        Me.panSoll_c.Controls.Add(Me.c_orisol)
        Me.panSoll_c.Controls.Add(Me.c_cb_pses)
        Me.panSoll_c.Controls.Add(Me.Label2)
        Me.panSoll_c.Controls.Add(Me.c_lb_step)
        Me.panSoll_c.Controls.Add(Me.c_tb_prog)
        Me.panSoll_c.Controls.Add(Me.c_espfuo)
        Me.panSoll_c.Controls.Add(Me.Label1)
        Me.panSoll_c.Controls.Add(Me.c_mz)
        Me.panSoll_c.Controls.Add(Me.c_tb_step)
        Me.panSoll_c.Controls.Add(Me.c_cb_pcas)
        Me.panSoll_c.Controls.Add(Me.c_n)
        Me.panSoll_c.Controls.Add(Me.c_pfr)
        Me.panSoll_c.Controls.Add(Me.c_my)
        Me.panSoll_c.Controls.Add(Me.Label6)
        Me.panSoll_c.Controls.Add(Me.Label3)
        Me.panSoll_c.Controls.Add(Me.Label5)
        Me.panSoll_c.Controls.Add(Me.Label4)
        Me.panSoll_c.Controls.Add(Me.Panel1)
        Me.panSoll_c.Dock = System.Windows.Forms.DockStyle.Top
        Me.panSoll_c.Location = New System.Drawing.Point(0, 0)
        Me.panSoll_c.Name = "panSoll_c"
        Me.panSoll_c.Size = New System.Drawing.Size(275, 416)
        Me.panSoll_c.TabIndex = 3
        '
        'c_cavoridotto
        '
        Me.c_cavoridotto.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_cavoridotto.AutoSize = True
        Me.c_cavoridotto.Location = New System.Drawing.Point(14, 393)
        Me.c_cavoridotto.Name = "c_cavoridotto"
        Me.c_cavoridotto.Size = New System.Drawing.Size(135, 13)
        Me.c_cavoridotto.TabIndex = 35
        Me.c_cavoridotto.Text = "Sezione di ancoraggio cavi"
        Me.c_cavoridotto.Visible = False
        '
        'c_momFessMeno
        '
        Me.c_momFessMeno.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_momFessMeno.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_momFessMeno.Location = New System.Drawing.Point(248, 162)
        Me.c_momFessMeno.Name = "c_momFessMeno"
        Me.c_momFessMeno.Size = New System.Drawing.Size(20, 28)
        Me.c_momFessMeno.TabIndex = 33
        Me.c_momFessMeno.Text = "-"
        Me.c_momFessMeno.UseVisualStyleBackColor = True
        '
        'c_momFessPiu
        '
        Me.c_momFessPiu.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_momFessPiu.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_momFessPiu.Location = New System.Drawing.Point(228, 162)
        Me.c_momFessPiu.Name = "c_momFessPiu"
        Me.c_momFessPiu.Size = New System.Drawing.Size(20, 28)
        Me.c_momFessPiu.TabIndex = 31
        Me.c_momFessPiu.Text = "+"
        Me.c_momFessPiu.UseVisualStyleBackColor = True
        '
        'c_momUltimMeno
        '
        Me.c_momUltimMeno.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_momUltimMeno.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_momUltimMeno.Location = New System.Drawing.Point(248, 132)
        Me.c_momUltimMeno.Name = "c_momUltimMeno"
        Me.c_momUltimMeno.Size = New System.Drawing.Size(20, 28)
        Me.c_momUltimMeno.TabIndex = 30
        Me.c_momUltimMeno.Text = "-"
        Me.c_momUltimMeno.UseVisualStyleBackColor = True
        '
        'c_momUltimPiu
        '
        Me.c_momUltimPiu.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_momUltimPiu.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_momUltimPiu.Location = New System.Drawing.Point(228, 132)
        Me.c_momUltimPiu.Name = "c_momUltimPiu"
        Me.c_momUltimPiu.Size = New System.Drawing.Size(20, 28)
        Me.c_momUltimPiu.TabIndex = 28
        Me.c_momUltimPiu.Text = "+"
        Me.c_momUltimPiu.UseVisualStyleBackColor = True
        '
        'c_momDecMeno
        '
        Me.c_momDecMeno.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_momDecMeno.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_momDecMeno.Location = New System.Drawing.Point(248, 102)
        Me.c_momDecMeno.Name = "c_momDecMeno"
        Me.c_momDecMeno.Size = New System.Drawing.Size(20, 28)
        Me.c_momDecMeno.TabIndex = 27
        Me.c_momDecMeno.Text = "-"
        Me.c_momDecMeno.UseVisualStyleBackColor = True
        '
        'c_momDecpiu
        '
        Me.c_momDecpiu.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.c_momDecpiu.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_momDecpiu.Location = New System.Drawing.Point(228, 102)
        Me.c_momDecpiu.Name = "c_momDecpiu"
        Me.c_momDecpiu.Size = New System.Drawing.Size(20, 28)
        Me.c_momDecpiu.TabIndex = 25
        Me.c_momDecpiu.Text = "+"
        Me.c_momDecpiu.UseVisualStyleBackColor = True
        '
        'c_n
        '
        Me.c_n.Location = New System.Drawing.Point(30, 110)
        Me.c_n.Name = "c_n"
        Me.c_n.Size = New System.Drawing.Size(84, 20)
        Me.c_n.TabIndex = 24
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(0, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(82, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Sollecitazioni"
        '
        'FormVerificaSezione
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(924, 624)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.c_cad)
        Me.Name = "FormVerificaSezione"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Sezione"
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_tb_prog, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.c_tb_step, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.PanVis_c.ResumeLayout(False)
        Me.PanVis_c.PerformLayout()
        Me.panSoll_c.ResumeLayout(False)
        Me.panSoll_c.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_cad As MideVan.CtrMiniCad
    Friend WithEvents c_tb_prog As System.Windows.Forms.TrackBar
    Friend WithEvents c_tb_step As System.Windows.Forms.TrackBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_pfr As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_orisol As System.Windows.Forms.CheckBox
    Friend WithEvents c_cb_pses As System.Windows.Forms.ComboBox
    Friend WithEvents c_cb_pcas As System.Windows.Forms.ComboBox
    Friend WithEvents c_lb_step As System.Windows.Forms.Label
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_espfuo As System.Windows.Forms.Button
    Friend WithEvents c_cb_tenfer As System.Windows.Forms.ComboBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents c_sle As System.Windows.Forms.RadioButton
    Friend WithEvents c_slu As System.Windows.Forms.RadioButton
    Friend WithEvents c_my As System.Windows.Forms.TextBox
    Friend WithEvents c_mz As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents panSoll_c As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_n As System.Windows.Forms.TextBox
    Friend WithEvents PanVis_c As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_momDecpiu As System.Windows.Forms.Button
    Friend WithEvents c_momUltimMeno As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents c_momUltimPiu As System.Windows.Forms.Button
    Friend WithEvents c_momDecMeno As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents c_momFessMeno As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents c_momFessPiu As System.Windows.Forms.Button
    Friend WithEvents c_parz As System.Windows.Forms.CheckBox
    Friend WithEvents c_cavoridotto As System.Windows.Forms.Label
End Class
