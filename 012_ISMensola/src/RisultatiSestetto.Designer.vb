<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RisultatiSestetto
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RisultatiSestetto))
        Me.lb_titolo = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.pb_geomNO = New System.Windows.Forms.PictureBox()
        Me.pb_geomOK = New System.Windows.Forms.PictureBox()
        Me.pb_clsNO = New System.Windows.Forms.PictureBox()
        Me.pb_clsOK = New System.Windows.Forms.PictureBox()
        Me.pb_accNO = New System.Windows.Forms.PictureBox()
        Me.pb_accOK = New System.Windows.Forms.PictureBox()
        Me.pb_soNO = New System.Windows.Forms.PictureBox()
        Me.pb_soOK = New System.Windows.Forms.PictureBox()
        Me.pb_svNO = New System.Windows.Forms.PictureBox()
        Me.pb_svOK = New System.Windows.Forms.PictureBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lb_geom = New System.Windows.Forms.Label()
        Me.lb_cls = New System.Windows.Forms.Label()
        Me.lb_acc = New System.Windows.Forms.Label()
        Me.lb_sv = New System.Windows.Forms.Label()
        Me.lb_so = New System.Windows.Forms.Label()
        Me.lb_verificato = New System.Windows.Forms.Label()
        Me.lb_NONverificato = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        CType(Me.pb_geomNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_geomOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_clsNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_clsOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_accNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_accOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_soNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_soOK, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_svNO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pb_svOK, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lb_titolo
        '
        Me.lb_titolo.BackColor = System.Drawing.Color.LightSteelBlue
        Me.lb_titolo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_titolo.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_titolo.Location = New System.Drawing.Point(15, 46)
        Me.lb_titolo.Name = "lb_titolo"
        Me.lb_titolo.Size = New System.Drawing.Size(431, 40)
        Me.lb_titolo.TabIndex = 0
        Me.lb_titolo.Text = "- - -"
        Me.lb_titolo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(37, 98)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Verifica GEOMETRICA :"
        '
        'Panel5
        '
        Me.Panel5.BackgroundImage = CType(resources.GetObject("Panel5.BackgroundImage"), System.Drawing.Image)
        Me.Panel5.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel5.Location = New System.Drawing.Point(459, 8)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(62, 78)
        Me.Panel5.TabIndex = 112
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Transparent
        Me.Panel4.BackgroundImage = CType(resources.GetObject("Panel4.BackgroundImage"), System.Drawing.Image)
        Me.Panel4.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel4.Location = New System.Drawing.Point(15, 97)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(16, 16)
        Me.Panel4.TabIndex = 111
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.Panel2.BackgroundImage = CType(resources.GetObject("Panel2.BackgroundImage"), System.Drawing.Image)
        Me.Panel2.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel2.Location = New System.Drawing.Point(180, 409)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(24, 24)
        Me.Panel2.TabIndex = 110
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.Color.Transparent
        Me.Panel3.BackgroundImage = CType(resources.GetObject("Panel3.BackgroundImage"), System.Drawing.Image)
        Me.Panel3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel3.Location = New System.Drawing.Point(15, 157)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(16, 16)
        Me.Panel3.TabIndex = 114
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(37, 158)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(83, 15)
        Me.Label2.TabIndex = 113
        Me.Label2.Text = "Verifica CLS :"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.Color.Transparent
        Me.Panel6.BackgroundImage = CType(resources.GetObject("Panel6.BackgroundImage"), System.Drawing.Image)
        Me.Panel6.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel6.Location = New System.Drawing.Point(15, 217)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(16, 16)
        Me.Panel6.TabIndex = 116
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(37, 218)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(107, 15)
        Me.Label3.TabIndex = 115
        Me.Label3.Text = "Verifica ACCIAIO :"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.Transparent
        Me.Panel7.BackgroundImage = CType(resources.GetObject("Panel7.BackgroundImage"), System.Drawing.Image)
        Me.Panel7.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel7.Location = New System.Drawing.Point(15, 277)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(16, 16)
        Me.Panel7.TabIndex = 118
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(37, 278)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(157, 15)
        Me.Label4.TabIndex = 117
        Me.Label4.Text = "Verifica Staffe Orizzontali :"
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.Transparent
        Me.Panel8.BackgroundImage = CType(resources.GetObject("Panel8.BackgroundImage"), System.Drawing.Image)
        Me.Panel8.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Panel8.Location = New System.Drawing.Point(15, 337)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(16, 16)
        Me.Panel8.TabIndex = 120
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(37, 338)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(144, 15)
        Me.Label5.TabIndex = 119
        Me.Label5.Text = "Verifica Staffe Verticali :"
        '
        'pb_geomNO
        '
        Me.pb_geomNO.BackColor = System.Drawing.Color.Transparent
        Me.pb_geomNO.Image = CType(resources.GetObject("pb_geomNO.Image"), System.Drawing.Image)
        Me.pb_geomNO.Location = New System.Drawing.Point(198, 111)
        Me.pb_geomNO.Name = "pb_geomNO"
        Me.pb_geomNO.Size = New System.Drawing.Size(24, 24)
        Me.pb_geomNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_geomNO.TabIndex = 122
        Me.pb_geomNO.TabStop = False
        Me.pb_geomNO.Visible = False
        '
        'pb_geomOK
        '
        Me.pb_geomOK.BackColor = System.Drawing.Color.Transparent
        Me.pb_geomOK.Image = CType(resources.GetObject("pb_geomOK.Image"), System.Drawing.Image)
        Me.pb_geomOK.Location = New System.Drawing.Point(198, 111)
        Me.pb_geomOK.Name = "pb_geomOK"
        Me.pb_geomOK.Size = New System.Drawing.Size(24, 24)
        Me.pb_geomOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_geomOK.TabIndex = 121
        Me.pb_geomOK.TabStop = False
        Me.pb_geomOK.Visible = False
        '
        'pb_clsNO
        '
        Me.pb_clsNO.BackColor = System.Drawing.Color.Transparent
        Me.pb_clsNO.Image = CType(resources.GetObject("pb_clsNO.Image"), System.Drawing.Image)
        Me.pb_clsNO.Location = New System.Drawing.Point(198, 171)
        Me.pb_clsNO.Name = "pb_clsNO"
        Me.pb_clsNO.Size = New System.Drawing.Size(24, 24)
        Me.pb_clsNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_clsNO.TabIndex = 124
        Me.pb_clsNO.TabStop = False
        Me.pb_clsNO.Visible = False
        '
        'pb_clsOK
        '
        Me.pb_clsOK.BackColor = System.Drawing.Color.Transparent
        Me.pb_clsOK.Image = CType(resources.GetObject("pb_clsOK.Image"), System.Drawing.Image)
        Me.pb_clsOK.Location = New System.Drawing.Point(198, 171)
        Me.pb_clsOK.Name = "pb_clsOK"
        Me.pb_clsOK.Size = New System.Drawing.Size(24, 24)
        Me.pb_clsOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_clsOK.TabIndex = 123
        Me.pb_clsOK.TabStop = False
        Me.pb_clsOK.Visible = False
        '
        'pb_accNO
        '
        Me.pb_accNO.BackColor = System.Drawing.Color.Transparent
        Me.pb_accNO.Image = CType(resources.GetObject("pb_accNO.Image"), System.Drawing.Image)
        Me.pb_accNO.Location = New System.Drawing.Point(198, 231)
        Me.pb_accNO.Name = "pb_accNO"
        Me.pb_accNO.Size = New System.Drawing.Size(24, 24)
        Me.pb_accNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_accNO.TabIndex = 126
        Me.pb_accNO.TabStop = False
        Me.pb_accNO.Visible = False
        '
        'pb_accOK
        '
        Me.pb_accOK.BackColor = System.Drawing.Color.Transparent
        Me.pb_accOK.Image = CType(resources.GetObject("pb_accOK.Image"), System.Drawing.Image)
        Me.pb_accOK.Location = New System.Drawing.Point(198, 231)
        Me.pb_accOK.Name = "pb_accOK"
        Me.pb_accOK.Size = New System.Drawing.Size(24, 24)
        Me.pb_accOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_accOK.TabIndex = 125
        Me.pb_accOK.TabStop = False
        Me.pb_accOK.Visible = False
        '
        'pb_soNO
        '
        Me.pb_soNO.BackColor = System.Drawing.Color.Transparent
        Me.pb_soNO.Image = CType(resources.GetObject("pb_soNO.Image"), System.Drawing.Image)
        Me.pb_soNO.Location = New System.Drawing.Point(198, 291)
        Me.pb_soNO.Name = "pb_soNO"
        Me.pb_soNO.Size = New System.Drawing.Size(24, 24)
        Me.pb_soNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_soNO.TabIndex = 128
        Me.pb_soNO.TabStop = False
        Me.pb_soNO.Visible = False
        '
        'pb_soOK
        '
        Me.pb_soOK.BackColor = System.Drawing.Color.Transparent
        Me.pb_soOK.Image = CType(resources.GetObject("pb_soOK.Image"), System.Drawing.Image)
        Me.pb_soOK.Location = New System.Drawing.Point(198, 291)
        Me.pb_soOK.Name = "pb_soOK"
        Me.pb_soOK.Size = New System.Drawing.Size(24, 24)
        Me.pb_soOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_soOK.TabIndex = 127
        Me.pb_soOK.TabStop = False
        Me.pb_soOK.Visible = False
        '
        'pb_svNO
        '
        Me.pb_svNO.BackColor = System.Drawing.Color.Transparent
        Me.pb_svNO.Image = CType(resources.GetObject("pb_svNO.Image"), System.Drawing.Image)
        Me.pb_svNO.Location = New System.Drawing.Point(198, 351)
        Me.pb_svNO.Name = "pb_svNO"
        Me.pb_svNO.Size = New System.Drawing.Size(24, 24)
        Me.pb_svNO.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_svNO.TabIndex = 130
        Me.pb_svNO.TabStop = False
        Me.pb_svNO.Visible = False
        '
        'pb_svOK
        '
        Me.pb_svOK.BackColor = System.Drawing.Color.Transparent
        Me.pb_svOK.Image = CType(resources.GetObject("pb_svOK.Image"), System.Drawing.Image)
        Me.pb_svOK.Location = New System.Drawing.Point(198, 351)
        Me.pb_svOK.Name = "pb_svOK"
        Me.pb_svOK.Size = New System.Drawing.Size(24, 24)
        Me.pb_svOK.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pb_svOK.TabIndex = 129
        Me.pb_svOK.TabStop = False
        Me.pb_svOK.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Blue
        Me.Label6.Location = New System.Drawing.Point(16, 11)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(423, 30)
        Me.Label6.TabIndex = 131
        Me.Label6.Text = "Schema riassuntivo della verifica per il singolo caso di carico; è possibile" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "vedere i risu" & _
            "ltati di ogni sestetto selezionandolo nella apposita tabella."
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lb_geom
        '
        Me.lb_geom.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_geom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_geom.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_geom.Location = New System.Drawing.Point(233, 97)
        Me.lb_geom.Name = "lb_geom"
        Me.lb_geom.Size = New System.Drawing.Size(288, 51)
        Me.lb_geom.TabIndex = 132
        Me.lb_geom.Text = "- - -"
        Me.lb_geom.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_cls
        '
        Me.lb_cls.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_cls.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_cls.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_cls.Location = New System.Drawing.Point(233, 157)
        Me.lb_cls.Name = "lb_cls"
        Me.lb_cls.Size = New System.Drawing.Size(288, 51)
        Me.lb_cls.TabIndex = 133
        Me.lb_cls.Text = "- - -"
        Me.lb_cls.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_acc
        '
        Me.lb_acc.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_acc.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_acc.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_acc.Location = New System.Drawing.Point(233, 217)
        Me.lb_acc.Name = "lb_acc"
        Me.lb_acc.Size = New System.Drawing.Size(288, 51)
        Me.lb_acc.TabIndex = 134
        Me.lb_acc.Text = "- - -"
        Me.lb_acc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_sv
        '
        Me.lb_sv.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_sv.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_sv.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_sv.Location = New System.Drawing.Point(233, 337)
        Me.lb_sv.Name = "lb_sv"
        Me.lb_sv.Size = New System.Drawing.Size(288, 51)
        Me.lb_sv.TabIndex = 136
        Me.lb_sv.Text = "- - -"
        Me.lb_sv.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_so
        '
        Me.lb_so.BackColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lb_so.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lb_so.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_so.Location = New System.Drawing.Point(233, 277)
        Me.lb_so.Name = "lb_so"
        Me.lb_so.Size = New System.Drawing.Size(288, 51)
        Me.lb_so.TabIndex = 135
        Me.lb_so.Text = "- - -"
        Me.lb_so.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lb_verificato
        '
        Me.lb_verificato.AutoSize = True
        Me.lb_verificato.BackColor = System.Drawing.Color.Transparent
        Me.lb_verificato.Font = New System.Drawing.Font("Arial", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_verificato.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lb_verificato.Location = New System.Drawing.Point(221, 407)
        Me.lb_verificato.Name = "lb_verificato"
        Me.lb_verificato.Size = New System.Drawing.Size(136, 32)
        Me.lb_verificato.TabIndex = 137
        Me.lb_verificato.Text = "Verificato"
        Me.lb_verificato.Visible = False
        '
        'lb_NONverificato
        '
        Me.lb_NONverificato.AutoSize = True
        Me.lb_NONverificato.BackColor = System.Drawing.Color.Transparent
        Me.lb_NONverificato.Font = New System.Drawing.Font("Arial", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lb_NONverificato.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(70, Byte), Integer), CType(CType(70, Byte), Integer))
        Me.lb_NONverificato.Location = New System.Drawing.Point(221, 407)
        Me.lb_NONverificato.Name = "lb_NONverificato"
        Me.lb_NONverificato.Size = New System.Drawing.Size(205, 32)
        Me.lb_NONverificato.TabIndex = 138
        Me.lb_NONverificato.Text = "NON Verificato"
        Me.lb_NONverificato.Visible = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(35, 113)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(162, 40)
        Me.Label7.TabIndex = 139
        Me.Label7.Text = "(Occorre verificare che l'inclinazione del corrente compresso sia entro i limiti i" & _
            "mposti dall' EC)"
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(35, 173)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(162, 40)
        Me.Label8.TabIndex = 140
        Me.Label8.Text = "(Si verifica la sollecitazione nel corrente compresso con la resistenza a compres" & _
            "sione del cls)"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(35, 233)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(162, 40)
        Me.Label9.TabIndex = 141
        Me.Label9.Text = "(Si verifica la sollecitazione nel corrente teso con la resistenza a trazione dell" & _
            "' acciaio)"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(35, 293)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(162, 40)
        Me.Label10.TabIndex = 142
        Me.Label10.Text = "(Si verifica la presenza o meno delle staffe orizzontali e la loro quantità minim" & _
            "a)"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(35, 353)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(162, 40)
        Me.Label11.TabIndex = 143
        Me.Label11.Text = "(Si verifica la presenza o meno delle staffe verticali e la loro quantità minima)" & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(85, 451)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(367, 14)
        Me.Label12.TabIndex = 144
        Me.Label12.Text = "[selezionare le righe nella tabella dei carichi per vedere le singole verifiche]" & _
            Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'RisultatiSestetto
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(537, 474)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lb_NONverificato)
        Me.Controls.Add(Me.lb_verificato)
        Me.Controls.Add(Me.lb_sv)
        Me.Controls.Add(Me.lb_so)
        Me.Controls.Add(Me.lb_acc)
        Me.Controls.Add(Me.lb_cls)
        Me.Controls.Add(Me.lb_geom)
        Me.Controls.Add(Me.pb_svNO)
        Me.Controls.Add(Me.pb_svOK)
        Me.Controls.Add(Me.pb_soNO)
        Me.Controls.Add(Me.pb_soOK)
        Me.Controls.Add(Me.pb_accNO)
        Me.Controls.Add(Me.pb_accOK)
        Me.Controls.Add(Me.pb_clsNO)
        Me.Controls.Add(Me.pb_clsOK)
        Me.Controls.Add(Me.pb_geomNO)
        Me.Controls.Add(Me.pb_geomOK)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lb_titolo)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label7)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RisultatiSestetto"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Risultati singolo Caso di Carico"
        CType(Me.pb_geomNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_geomOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_clsNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_clsOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_accNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_accOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_soNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_soOK, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_svNO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pb_svOK, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lb_titolo As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pb_geomNO As System.Windows.Forms.PictureBox
    Friend WithEvents pb_geomOK As System.Windows.Forms.PictureBox
    Friend WithEvents pb_clsNO As System.Windows.Forms.PictureBox
    Friend WithEvents pb_clsOK As System.Windows.Forms.PictureBox
    Friend WithEvents pb_accNO As System.Windows.Forms.PictureBox
    Friend WithEvents pb_accOK As System.Windows.Forms.PictureBox
    Friend WithEvents pb_soNO As System.Windows.Forms.PictureBox
    Friend WithEvents pb_soOK As System.Windows.Forms.PictureBox
    Friend WithEvents pb_svNO As System.Windows.Forms.PictureBox
    Friend WithEvents pb_svOK As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lb_geom As System.Windows.Forms.Label
    Friend WithEvents lb_cls As System.Windows.Forms.Label
    Friend WithEvents lb_acc As System.Windows.Forms.Label
    Friend WithEvents lb_sv As System.Windows.Forms.Label
    Friend WithEvents lb_so As System.Windows.Forms.Label
    Friend WithEvents lb_verificato As System.Windows.Forms.Label
    Friend WithEvents lb_NONverificato As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
End Class
