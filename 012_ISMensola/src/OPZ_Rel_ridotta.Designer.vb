<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OPZ_Rel_ridotta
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OPZ_Rel_ridotta))
        Me.cb_copertina = New System.Windows.Forms.CheckBox()
        Me.cb_norm = New System.Windows.Forms.CheckBox()
        Me.cb_unita = New System.Windows.Forms.CheckBox()
        Me.cb_materiali = New System.Windows.Forms.CheckBox()
        Me.cb_simbologia = New System.Windows.Forms.CheckBox()
        Me.cb_gemdati = New System.Windows.Forms.CheckBox()
        Me.cb_arm = New System.Windows.Forms.CheckBox()
        Me.cb_ver_lungmensola = New System.Windows.Forms.CheckBox()
        Me.cb_ver_sestetti = New System.Windows.Forms.CheckBox()
        Me.cb_ver_riassunto = New System.Windows.Forms.CheckBox()
        Me.cb_gemdati_dis = New System.Windows.Forms.CheckBox()
        Me.cb_ver_sestetti_dis = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btn_datiGen_confEsci = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rb_tutti_sestetti = New System.Windows.Forms.RadioButton()
        Me.rb_sest_max = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cb_copertina
        '
        Me.cb_copertina.AutoSize = True
        Me.cb_copertina.BackColor = System.Drawing.Color.Transparent
        Me.cb_copertina.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_copertina.Location = New System.Drawing.Point(31, 60)
        Me.cb_copertina.Name = "cb_copertina"
        Me.cb_copertina.Size = New System.Drawing.Size(92, 17)
        Me.cb_copertina.TabIndex = 0
        Me.cb_copertina.Text = "COPERTINA"
        Me.cb_copertina.UseVisualStyleBackColor = False
        '
        'cb_norm
        '
        Me.cb_norm.AutoSize = True
        Me.cb_norm.BackColor = System.Drawing.Color.Transparent
        Me.cb_norm.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_norm.Location = New System.Drawing.Point(31, 84)
        Me.cb_norm.Name = "cb_norm"
        Me.cb_norm.Size = New System.Drawing.Size(95, 17)
        Me.cb_norm.TabIndex = 1
        Me.cb_norm.Text = "NORMATIVA"
        Me.cb_norm.UseVisualStyleBackColor = False
        '
        'cb_unita
        '
        Me.cb_unita.AutoSize = True
        Me.cb_unita.BackColor = System.Drawing.Color.Transparent
        Me.cb_unita.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_unita.Location = New System.Drawing.Point(31, 108)
        Me.cb_unita.Name = "cb_unita"
        Me.cb_unita.Size = New System.Drawing.Size(125, 17)
        Me.cb_unita.TabIndex = 2
        Me.cb_unita.Text = "UNITA' DI MISURA"
        Me.cb_unita.UseVisualStyleBackColor = False
        '
        'cb_materiali
        '
        Me.cb_materiali.AutoSize = True
        Me.cb_materiali.BackColor = System.Drawing.Color.Transparent
        Me.cb_materiali.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_materiali.Location = New System.Drawing.Point(31, 132)
        Me.cb_materiali.Name = "cb_materiali"
        Me.cb_materiali.Size = New System.Drawing.Size(216, 17)
        Me.cb_materiali.TabIndex = 3
        Me.cb_materiali.Text = "CARATTERISTICHE DEI MATERIALI"
        Me.cb_materiali.UseVisualStyleBackColor = False
        '
        'cb_simbologia
        '
        Me.cb_simbologia.AutoSize = True
        Me.cb_simbologia.BackColor = System.Drawing.Color.Transparent
        Me.cb_simbologia.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_simbologia.Location = New System.Drawing.Point(31, 156)
        Me.cb_simbologia.Name = "cb_simbologia"
        Me.cb_simbologia.Size = New System.Drawing.Size(252, 17)
        Me.cb_simbologia.TabIndex = 4
        Me.cb_simbologia.Text = "SIMBOLOGIA E RIFERIMENTI NORMATIVI"
        Me.cb_simbologia.UseVisualStyleBackColor = False
        '
        'cb_gemdati
        '
        Me.cb_gemdati.AutoSize = True
        Me.cb_gemdati.BackColor = System.Drawing.Color.Transparent
        Me.cb_gemdati.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_gemdati.Location = New System.Drawing.Point(31, 180)
        Me.cb_gemdati.Name = "cb_gemdati"
        Me.cb_gemdati.Size = New System.Drawing.Size(134, 17)
        Me.cb_gemdati.TabIndex = 5
        Me.cb_gemdati.Text = "GEOMETRIA E DATI"
        Me.cb_gemdati.UseVisualStyleBackColor = False
        '
        'cb_arm
        '
        Me.cb_arm.AutoSize = True
        Me.cb_arm.BackColor = System.Drawing.Color.Transparent
        Me.cb_arm.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_arm.Location = New System.Drawing.Point(30, 226)
        Me.cb_arm.Name = "cb_arm"
        Me.cb_arm.Size = New System.Drawing.Size(92, 17)
        Me.cb_arm.TabIndex = 6
        Me.cb_arm.Text = "ARMATURA"
        Me.cb_arm.UseVisualStyleBackColor = False
        '
        'cb_ver_lungmensola
        '
        Me.cb_ver_lungmensola.AutoSize = True
        Me.cb_ver_lungmensola.BackColor = System.Drawing.Color.Transparent
        Me.cb_ver_lungmensola.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ver_lungmensola.Location = New System.Drawing.Point(29, 250)
        Me.cb_ver_lungmensola.Name = "cb_ver_lungmensola"
        Me.cb_ver_lungmensola.Size = New System.Drawing.Size(155, 17)
        Me.cb_ver_lungmensola.TabIndex = 7
        Me.cb_ver_lungmensola.Text = "LUNGHEZZA MENSOLA"
        Me.cb_ver_lungmensola.UseVisualStyleBackColor = False
        '
        'cb_ver_sestetti
        '
        Me.cb_ver_sestetti.AutoSize = True
        Me.cb_ver_sestetti.BackColor = System.Drawing.Color.Transparent
        Me.cb_ver_sestetti.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ver_sestetti.Location = New System.Drawing.Point(29, 274)
        Me.cb_ver_sestetti.Name = "cb_ver_sestetti"
        Me.cb_ver_sestetti.Size = New System.Drawing.Size(188, 17)
        Me.cb_ver_sestetti.TabIndex = 8
        Me.cb_ver_sestetti.Text = "VERIFICHE SINGOLI SESTETTI"
        Me.cb_ver_sestetti.UseVisualStyleBackColor = False
        '
        'cb_ver_riassunto
        '
        Me.cb_ver_riassunto.AutoSize = True
        Me.cb_ver_riassunto.BackColor = System.Drawing.Color.Transparent
        Me.cb_ver_riassunto.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ver_riassunto.Location = New System.Drawing.Point(29, 320)
        Me.cb_ver_riassunto.Name = "cb_ver_riassunto"
        Me.cb_ver_riassunto.Size = New System.Drawing.Size(152, 17)
        Me.cb_ver_riassunto.TabIndex = 9
        Me.cb_ver_riassunto.Text = "RIASSUNTO VERIFICHE"
        Me.cb_ver_riassunto.UseVisualStyleBackColor = False
        '
        'cb_gemdati_dis
        '
        Me.cb_gemdati_dis.AutoSize = True
        Me.cb_gemdati_dis.BackColor = System.Drawing.Color.Transparent
        Me.cb_gemdati_dis.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_gemdati_dis.Location = New System.Drawing.Point(48, 202)
        Me.cb_gemdati_dis.Name = "cb_gemdati_dis"
        Me.cb_gemdati_dis.Size = New System.Drawing.Size(71, 17)
        Me.cb_gemdati_dis.TabIndex = 10
        Me.cb_gemdati_dis.Text = "DISEGNI"
        Me.cb_gemdati_dis.UseVisualStyleBackColor = False
        '
        'cb_ver_sestetti_dis
        '
        Me.cb_ver_sestetti_dis.AutoSize = True
        Me.cb_ver_sestetti_dis.BackColor = System.Drawing.Color.Transparent
        Me.cb_ver_sestetti_dis.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cb_ver_sestetti_dis.Location = New System.Drawing.Point(48, 296)
        Me.cb_ver_sestetti_dis.Name = "cb_ver_sestetti_dis"
        Me.cb_ver_sestetti_dis.Size = New System.Drawing.Size(71, 17)
        Me.cb_ver_sestetti_dis.TabIndex = 11
        Me.cb_ver_sestetti_dis.Text = "DISEGNI"
        Me.cb_ver_sestetti_dis.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(225, 16)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "ELENCO CAPITOLI E PARAGRAFI :"
        '
        'btn_datiGen_confEsci
        '
        Me.btn_datiGen_confEsci.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.btn_datiGen_confEsci.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btn_datiGen_confEsci.Image = CType(resources.GetObject("btn_datiGen_confEsci.Image"), System.Drawing.Image)
        Me.btn_datiGen_confEsci.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.btn_datiGen_confEsci.Location = New System.Drawing.Point(280, 269)
        Me.btn_datiGen_confEsci.Name = "btn_datiGen_confEsci"
        Me.btn_datiGen_confEsci.Size = New System.Drawing.Size(72, 39)
        Me.btn_datiGen_confEsci.TabIndex = 162
        Me.btn_datiGen_confEsci.Text = "    Crea Relazione"
        Me.btn_datiGen_confEsci.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(41, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(338, 28)
        Me.Label2.TabIndex = 163
        Me.Label2.Text = "Selezionare i Capitoli ed i Paragrafi che si desidera inserire in relazione,premer" & _
    "e ""Crea Relazione"" e selezionare il formato di compilazione."
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Button1.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button1.Location = New System.Drawing.Point(98, 9)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(55, 20)
        Me.Button1.TabIndex = 164
        Me.Button1.Text = "Completa"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(232, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(232, Byte), Integer))
        Me.Button2.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.Button2.Location = New System.Drawing.Point(98, 31)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(55, 20)
        Me.Button2.TabIndex = 165
        Me.Button2.Text = "Ridotta"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(5, 17)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(96, 28)
        Me.Label3.TabIndex = 166
        Me.Label3.Text = "Attiva ""check"" per la relazione in formato:"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Location = New System.Drawing.Point(262, 36)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(160, 54)
        Me.GroupBox1.TabIndex = 167
        Me.GroupBox1.TabStop = False
        '
        'rb_tutti_sestetti
        '
        Me.rb_tutti_sestetti.AutoSize = True
        Me.rb_tutti_sestetti.BackColor = System.Drawing.Color.Transparent
        Me.rb_tutti_sestetti.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_tutti_sestetti.Location = New System.Drawing.Point(48, 338)
        Me.rb_tutti_sestetti.Name = "rb_tutti_sestetti"
        Me.rb_tutti_sestetti.Size = New System.Drawing.Size(99, 18)
        Me.rb_tutti_sestetti.TabIndex = 168
        Me.rb_tutti_sestetti.TabStop = True
        Me.rb_tutti_sestetti.Text = "tutti i Sestetti"
        Me.rb_tutti_sestetti.UseVisualStyleBackColor = False
        '
        'rb_sest_max
        '
        Me.rb_sest_max.AutoSize = True
        Me.rb_sest_max.BackColor = System.Drawing.Color.Transparent
        Me.rb_sest_max.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rb_sest_max.Location = New System.Drawing.Point(48, 356)
        Me.rb_sest_max.Name = "rb_sest_max"
        Me.rb_sest_max.Size = New System.Drawing.Size(169, 18)
        Me.rb_sest_max.TabIndex = 169
        Me.rb_sest_max.TabStop = True
        Me.rb_sest_max.Text = "solo Sestetti con massimi"
        Me.rb_sest_max.UseVisualStyleBackColor = False
        '
        'OPZ_Rel_ridotta
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(429, 376)
        Me.Controls.Add(Me.rb_sest_max)
        Me.Controls.Add(Me.rb_tutti_sestetti)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btn_datiGen_confEsci)
        Me.Controls.Add(Me.cb_ver_sestetti_dis)
        Me.Controls.Add(Me.cb_gemdati_dis)
        Me.Controls.Add(Me.cb_ver_riassunto)
        Me.Controls.Add(Me.cb_ver_sestetti)
        Me.Controls.Add(Me.cb_ver_lungmensola)
        Me.Controls.Add(Me.cb_arm)
        Me.Controls.Add(Me.cb_gemdati)
        Me.Controls.Add(Me.cb_simbologia)
        Me.Controls.Add(Me.cb_materiali)
        Me.Controls.Add(Me.cb_unita)
        Me.Controls.Add(Me.cb_norm)
        Me.Controls.Add(Me.cb_copertina)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OPZ_Rel_ridotta"
        Me.ShowInTaskbar = False
        Me.Text = "Relazione personalizzata"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cb_copertina As System.Windows.Forms.CheckBox
    Friend WithEvents cb_norm As System.Windows.Forms.CheckBox
    Friend WithEvents cb_unita As System.Windows.Forms.CheckBox
    Friend WithEvents cb_materiali As System.Windows.Forms.CheckBox
    Friend WithEvents cb_simbologia As System.Windows.Forms.CheckBox
    Friend WithEvents cb_gemdati As System.Windows.Forms.CheckBox
    Friend WithEvents cb_arm As System.Windows.Forms.CheckBox
    Friend WithEvents cb_ver_lungmensola As System.Windows.Forms.CheckBox
    Friend WithEvents cb_ver_sestetti As System.Windows.Forms.CheckBox
    Friend WithEvents cb_ver_riassunto As System.Windows.Forms.CheckBox
    Friend WithEvents cb_gemdati_dis As System.Windows.Forms.CheckBox
    Friend WithEvents cb_ver_sestetti_dis As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btn_datiGen_confEsci As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rb_tutti_sestetti As System.Windows.Forms.RadioButton
    Friend WithEvents rb_sest_max As System.Windows.Forms.RadioButton
End Class
