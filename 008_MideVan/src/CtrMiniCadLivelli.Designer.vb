<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrMiniCadLivelli
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.c_pan_prop = New System.Windows.Forms.Panel()
        Me.c_liv_leggibile_att = New System.Windows.Forms.Label()
        Me.c_liv_intrappolabile_att = New System.Windows.Forms.Label()
        Me.c_liv_modificabile_att = New System.Windows.Forms.Label()
        Me.c_liv_eliminabile_att = New System.Windows.Forms.Label()
        Me.c_liv_aggiungibile_att = New System.Windows.Forms.Label()
        Me.c_liv_misurabile_att = New System.Windows.Forms.Label()
        Me.c_liv_selezionabile_att = New System.Windows.Forms.Label()
        Me.c_liv_copiabile_att = New System.Windows.Forms.Label()
        Me.c_liv_stampabile_att = New System.Windows.Forms.Label()
        Me.c_liv_visibile_att = New System.Windows.Forms.Label()
        Me.c_liv_selezionabile = New System.Windows.Forms.CheckBox()
        Me.c_liv_intrappolabile = New System.Windows.Forms.CheckBox()
        Me.c_liv_modificabile = New System.Windows.Forms.CheckBox()
        Me.c_liv_eliminabile = New System.Windows.Forms.CheckBox()
        Me.c_liv_aggiungibile = New System.Windows.Forms.CheckBox()
        Me.c_liv_misurabile = New System.Windows.Forms.CheckBox()
        Me.c_liv_leggibile = New System.Windows.Forms.CheckBox()
        Me.c_liv_copiabile = New System.Windows.Forms.CheckBox()
        Me.c_liv_stampabile = New System.Windows.Forms.CheckBox()
        Me.c_liv_visibile = New System.Windows.Forms.CheckBox()
        Me.c_liv_nome = New System.Windows.Forms.TextBox()
        Me.c_split = New System.Windows.Forms.Splitter()
        Me.c_pan_liv = New System.Windows.Forms.Panel()
        Me.c_liv_attivo = New System.Windows.Forms.Label()
        Me.c_label1 = New System.Windows.Forms.Label()
        Me.c_liv_attiva = New System.Windows.Forms.Button()
        Me.c_liv_eli = New System.Windows.Forms.Button()
        Me.c_liv_nuovo = New System.Windows.Forms.Button()
        Me.c_list_liv = New System.Windows.Forms.ListBox()
        Me.c_errp = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.c_liv_esportabile_att = New System.Windows.Forms.Label()
        Me.c_liv_esportabile = New System.Windows.Forms.CheckBox()
        Me.c_pan_prop.SuspendLayout()
        Me.c_pan_liv.SuspendLayout()
        CType(Me.c_errp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_pan_prop
        '
        Me.c_pan_prop.AutoScroll = True
        Me.c_pan_prop.Controls.Add(Me.c_liv_esportabile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_esportabile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_leggibile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_intrappolabile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_modificabile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_eliminabile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_aggiungibile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_misurabile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_selezionabile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_copiabile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_stampabile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_visibile_att)
        Me.c_pan_prop.Controls.Add(Me.c_liv_selezionabile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_intrappolabile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_modificabile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_eliminabile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_aggiungibile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_misurabile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_leggibile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_copiabile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_stampabile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_visibile)
        Me.c_pan_prop.Controls.Add(Me.c_liv_nome)
        Me.c_pan_prop.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_pan_prop.Location = New System.Drawing.Point(0, 115)
        Me.c_pan_prop.Name = "c_pan_prop"
        Me.c_pan_prop.Size = New System.Drawing.Size(216, 211)
        Me.c_pan_prop.TabIndex = 0
        '
        'c_liv_leggibile_att
        '
        Me.c_liv_leggibile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_leggibile_att.Location = New System.Drawing.Point(176, 176)
        Me.c_liv_leggibile_att.Name = "c_liv_leggibile_att"
        Me.c_liv_leggibile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_leggibile_att.TabIndex = 20
        Me.c_liv_leggibile_att.Text = "Label1"
        '
        'c_liv_intrappolabile_att
        '
        Me.c_liv_intrappolabile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_intrappolabile_att.Location = New System.Drawing.Point(176, 160)
        Me.c_liv_intrappolabile_att.Name = "c_liv_intrappolabile_att"
        Me.c_liv_intrappolabile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_intrappolabile_att.TabIndex = 19
        Me.c_liv_intrappolabile_att.Text = "Label1"
        '
        'c_liv_modificabile_att
        '
        Me.c_liv_modificabile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_modificabile_att.Location = New System.Drawing.Point(176, 144)
        Me.c_liv_modificabile_att.Name = "c_liv_modificabile_att"
        Me.c_liv_modificabile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_modificabile_att.TabIndex = 18
        Me.c_liv_modificabile_att.Text = "Label1"
        '
        'c_liv_eliminabile_att
        '
        Me.c_liv_eliminabile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_eliminabile_att.Location = New System.Drawing.Point(176, 128)
        Me.c_liv_eliminabile_att.Name = "c_liv_eliminabile_att"
        Me.c_liv_eliminabile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_eliminabile_att.TabIndex = 17
        Me.c_liv_eliminabile_att.Text = "Label1"
        '
        'c_liv_aggiungibile_att
        '
        Me.c_liv_aggiungibile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_aggiungibile_att.Location = New System.Drawing.Point(176, 112)
        Me.c_liv_aggiungibile_att.Name = "c_liv_aggiungibile_att"
        Me.c_liv_aggiungibile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_aggiungibile_att.TabIndex = 16
        Me.c_liv_aggiungibile_att.Text = "Label1"
        '
        'c_liv_misurabile_att
        '
        Me.c_liv_misurabile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_misurabile_att.Location = New System.Drawing.Point(176, 96)
        Me.c_liv_misurabile_att.Name = "c_liv_misurabile_att"
        Me.c_liv_misurabile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_misurabile_att.TabIndex = 15
        Me.c_liv_misurabile_att.Text = "Label1"
        '
        'c_liv_selezionabile_att
        '
        Me.c_liv_selezionabile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_selezionabile_att.Location = New System.Drawing.Point(176, 80)
        Me.c_liv_selezionabile_att.Name = "c_liv_selezionabile_att"
        Me.c_liv_selezionabile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_selezionabile_att.TabIndex = 14
        Me.c_liv_selezionabile_att.Text = "Label1"
        '
        'c_liv_copiabile_att
        '
        Me.c_liv_copiabile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_copiabile_att.Location = New System.Drawing.Point(176, 64)
        Me.c_liv_copiabile_att.Name = "c_liv_copiabile_att"
        Me.c_liv_copiabile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_copiabile_att.TabIndex = 13
        Me.c_liv_copiabile_att.Text = "Label1"
        '
        'c_liv_stampabile_att
        '
        Me.c_liv_stampabile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_stampabile_att.Location = New System.Drawing.Point(176, 48)
        Me.c_liv_stampabile_att.Name = "c_liv_stampabile_att"
        Me.c_liv_stampabile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_stampabile_att.TabIndex = 12
        Me.c_liv_stampabile_att.Text = "Label1"
        '
        'c_liv_visibile_att
        '
        Me.c_liv_visibile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_visibile_att.Location = New System.Drawing.Point(176, 32)
        Me.c_liv_visibile_att.Name = "c_liv_visibile_att"
        Me.c_liv_visibile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_visibile_att.TabIndex = 11
        Me.c_liv_visibile_att.Text = "Label1"
        '
        'c_liv_selezionabile
        '
        Me.c_liv_selezionabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_selezionabile.Location = New System.Drawing.Point(8, 80)
        Me.c_liv_selezionabile.Name = "c_liv_selezionabile"
        Me.c_liv_selezionabile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_selezionabile.TabIndex = 10
        Me.c_liv_selezionabile.Text = "Seleziona"
        Me.c_liv_selezionabile.UseVisualStyleBackColor = True
        '
        'c_liv_intrappolabile
        '
        Me.c_liv_intrappolabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_intrappolabile.Location = New System.Drawing.Point(8, 160)
        Me.c_liv_intrappolabile.Name = "c_liv_intrappolabile"
        Me.c_liv_intrappolabile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_intrappolabile.TabIndex = 9
        Me.c_liv_intrappolabile.Text = "Trappola"
        Me.c_liv_intrappolabile.UseVisualStyleBackColor = True
        '
        'c_liv_modificabile
        '
        Me.c_liv_modificabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_modificabile.Location = New System.Drawing.Point(8, 144)
        Me.c_liv_modificabile.Name = "c_liv_modificabile"
        Me.c_liv_modificabile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_modificabile.TabIndex = 8
        Me.c_liv_modificabile.Text = "Modifica"
        Me.c_liv_modificabile.UseVisualStyleBackColor = True
        '
        'c_liv_eliminabile
        '
        Me.c_liv_eliminabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_eliminabile.Location = New System.Drawing.Point(8, 128)
        Me.c_liv_eliminabile.Name = "c_liv_eliminabile"
        Me.c_liv_eliminabile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_eliminabile.TabIndex = 7
        Me.c_liv_eliminabile.Text = "Elimina"
        Me.c_liv_eliminabile.UseVisualStyleBackColor = True
        '
        'c_liv_aggiungibile
        '
        Me.c_liv_aggiungibile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_aggiungibile.Location = New System.Drawing.Point(8, 112)
        Me.c_liv_aggiungibile.Name = "c_liv_aggiungibile"
        Me.c_liv_aggiungibile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_aggiungibile.TabIndex = 6
        Me.c_liv_aggiungibile.Text = "Aggiungi"
        Me.c_liv_aggiungibile.UseVisualStyleBackColor = True
        '
        'c_liv_misurabile
        '
        Me.c_liv_misurabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_misurabile.Location = New System.Drawing.Point(8, 96)
        Me.c_liv_misurabile.Name = "c_liv_misurabile"
        Me.c_liv_misurabile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_misurabile.TabIndex = 5
        Me.c_liv_misurabile.Text = "Misura"
        Me.c_liv_misurabile.UseVisualStyleBackColor = True
        '
        'c_liv_leggibile
        '
        Me.c_liv_leggibile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_leggibile.Location = New System.Drawing.Point(8, 176)
        Me.c_liv_leggibile.Name = "c_liv_leggibile"
        Me.c_liv_leggibile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_leggibile.TabIndex = 4
        Me.c_liv_leggibile.Text = "Informazioni"
        Me.c_liv_leggibile.UseVisualStyleBackColor = True
        '
        'c_liv_copiabile
        '
        Me.c_liv_copiabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_copiabile.Location = New System.Drawing.Point(8, 64)
        Me.c_liv_copiabile.Name = "c_liv_copiabile"
        Me.c_liv_copiabile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_copiabile.TabIndex = 3
        Me.c_liv_copiabile.Text = "Copia"
        Me.c_liv_copiabile.UseVisualStyleBackColor = True
        '
        'c_liv_stampabile
        '
        Me.c_liv_stampabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_stampabile.Location = New System.Drawing.Point(8, 48)
        Me.c_liv_stampabile.Name = "c_liv_stampabile"
        Me.c_liv_stampabile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_stampabile.TabIndex = 2
        Me.c_liv_stampabile.Text = "Stampa"
        Me.c_liv_stampabile.UseVisualStyleBackColor = True
        '
        'c_liv_visibile
        '
        Me.c_liv_visibile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_visibile.Location = New System.Drawing.Point(8, 32)
        Me.c_liv_visibile.Name = "c_liv_visibile"
        Me.c_liv_visibile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_visibile.TabIndex = 1
        Me.c_liv_visibile.Text = "Disegna"
        Me.c_liv_visibile.UseVisualStyleBackColor = True
        '
        'c_liv_nome
        '
        Me.c_liv_nome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_nome.Location = New System.Drawing.Point(8, 8)
        Me.c_liv_nome.Name = "c_liv_nome"
        Me.c_liv_nome.Size = New System.Drawing.Size(200, 20)
        Me.c_liv_nome.TabIndex = 0
        '
        'c_split
        '
        Me.c_split.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.c_split.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.c_split.Location = New System.Drawing.Point(0, 111)
        Me.c_split.Name = "c_split"
        Me.c_split.Size = New System.Drawing.Size(216, 4)
        Me.c_split.TabIndex = 1
        Me.c_split.TabStop = False
        '
        'c_pan_liv
        '
        Me.c_pan_liv.Controls.Add(Me.c_liv_attivo)
        Me.c_pan_liv.Controls.Add(Me.c_label1)
        Me.c_pan_liv.Controls.Add(Me.c_liv_attiva)
        Me.c_pan_liv.Controls.Add(Me.c_liv_eli)
        Me.c_pan_liv.Controls.Add(Me.c_liv_nuovo)
        Me.c_pan_liv.Controls.Add(Me.c_list_liv)
        Me.c_pan_liv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan_liv.Location = New System.Drawing.Point(0, 0)
        Me.c_pan_liv.Name = "c_pan_liv"
        Me.c_pan_liv.Size = New System.Drawing.Size(216, 111)
        Me.c_pan_liv.TabIndex = 2
        '
        'c_liv_attivo
        '
        Me.c_liv_attivo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_attivo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.c_liv_attivo.Location = New System.Drawing.Point(136, 87)
        Me.c_liv_attivo.Name = "c_liv_attivo"
        Me.c_liv_attivo.Size = New System.Drawing.Size(72, 16)
        Me.c_liv_attivo.TabIndex = 5
        Me.c_liv_attivo.Text = "Nome"
        '
        'c_label1
        '
        Me.c_label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_label1.Location = New System.Drawing.Point(136, 71)
        Me.c_label1.Name = "c_label1"
        Me.c_label1.Size = New System.Drawing.Size(72, 16)
        Me.c_label1.TabIndex = 4
        Me.c_label1.Text = "Livello attivo:"
        '
        'c_liv_attiva
        '
        Me.c_liv_attiva.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_liv_attiva.Location = New System.Drawing.Point(88, 71)
        Me.c_liv_attiva.Name = "c_liv_attiva"
        Me.c_liv_attiva.Size = New System.Drawing.Size(40, 32)
        Me.c_liv_attiva.TabIndex = 3
        Me.c_liv_attiva.Text = "Attiva"
        Me.c_liv_attiva.UseVisualStyleBackColor = True
        '
        'c_liv_eli
        '
        Me.c_liv_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_liv_eli.Location = New System.Drawing.Point(48, 71)
        Me.c_liv_eli.Name = "c_liv_eli"
        Me.c_liv_eli.Size = New System.Drawing.Size(40, 32)
        Me.c_liv_eli.TabIndex = 2
        Me.c_liv_eli.Text = "Elimina"
        Me.c_liv_eli.UseVisualStyleBackColor = True
        '
        'c_liv_nuovo
        '
        Me.c_liv_nuovo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_liv_nuovo.Location = New System.Drawing.Point(8, 71)
        Me.c_liv_nuovo.Name = "c_liv_nuovo"
        Me.c_liv_nuovo.Size = New System.Drawing.Size(40, 32)
        Me.c_liv_nuovo.TabIndex = 1
        Me.c_liv_nuovo.Text = "Nuovo"
        Me.c_liv_nuovo.UseVisualStyleBackColor = True
        '
        'c_list_liv
        '
        Me.c_list_liv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_list_liv.FormattingEnabled = True
        Me.c_list_liv.Location = New System.Drawing.Point(8, 8)
        Me.c_list_liv.Name = "c_list_liv"
        Me.c_list_liv.Size = New System.Drawing.Size(200, 43)
        Me.c_list_liv.TabIndex = 0
        '
        'c_errp
        '
        Me.c_errp.ContainerControl = Me
        '
        'c_liv_esportabile_att
        '
        Me.c_liv_esportabile_att.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_esportabile_att.Location = New System.Drawing.Point(176, 192)
        Me.c_liv_esportabile_att.Name = "c_liv_esportabile_att"
        Me.c_liv_esportabile_att.Size = New System.Drawing.Size(32, 16)
        Me.c_liv_esportabile_att.TabIndex = 22
        Me.c_liv_esportabile_att.Text = "Label1"
        '
        'c_liv_esportabile
        '
        Me.c_liv_esportabile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_liv_esportabile.Location = New System.Drawing.Point(8, 192)
        Me.c_liv_esportabile.Name = "c_liv_esportabile"
        Me.c_liv_esportabile.Size = New System.Drawing.Size(161, 16)
        Me.c_liv_esportabile.TabIndex = 21
        Me.c_liv_esportabile.Text = "Esporta"
        Me.c_liv_esportabile.UseVisualStyleBackColor = True
        '
        'CtrMiniCadLivelli
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_pan_liv)
        Me.Controls.Add(Me.c_split)
        Me.Controls.Add(Me.c_pan_prop)
        Me.Name = "CtrMiniCadLivelli"
        Me.Size = New System.Drawing.Size(216, 326)
        Me.c_pan_prop.ResumeLayout(False)
        Me.c_pan_prop.PerformLayout()
        Me.c_pan_liv.ResumeLayout(False)
        CType(Me.c_errp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_pan_prop As System.Windows.Forms.Panel
    Friend WithEvents c_split As System.Windows.Forms.Splitter
    Friend WithEvents c_pan_liv As System.Windows.Forms.Panel
    Friend WithEvents c_liv_nuovo As System.Windows.Forms.Button
    Friend WithEvents c_list_liv As System.Windows.Forms.ListBox
    Friend WithEvents c_liv_attiva As System.Windows.Forms.Button
    Friend WithEvents c_liv_eli As System.Windows.Forms.Button
    Friend WithEvents c_liv_attivo As System.Windows.Forms.Label
    Friend WithEvents c_label1 As System.Windows.Forms.Label
    Friend WithEvents c_liv_modificabile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_eliminabile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_aggiungibile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_misurabile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_leggibile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_copiabile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_stampabile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_visibile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_nome As System.Windows.Forms.TextBox
    Friend WithEvents c_liv_selezionabile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_intrappolabile As System.Windows.Forms.CheckBox
    Friend WithEvents c_liv_visibile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_intrappolabile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_modificabile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_eliminabile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_aggiungibile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_misurabile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_selezionabile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_copiabile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_stampabile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_leggibile_att As System.Windows.Forms.Label
    Friend WithEvents c_errp As System.Windows.Forms.ErrorProvider
    Friend WithEvents c_liv_esportabile_att As System.Windows.Forms.Label
    Friend WithEvents c_liv_esportabile As System.Windows.Forms.CheckBox

End Class
