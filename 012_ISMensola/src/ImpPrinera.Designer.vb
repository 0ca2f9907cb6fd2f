<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImpPrinera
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ImpPrinera))
        Me.txt_nomi_aste = New System.Windows.Forms.TextBox()
        Me.bt_annulla = New System.Windows.Forms.Button()
        Me.bt_importa = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt_nome_astaGeom = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt_casiCarico = New System.Windows.Forms.TextBox()
        Me.cb_eliminaCasi = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cb_autoproponi = New System.Windows.Forms.CheckBox()
        Me.cb_autoMixMin = New System.Windows.Forms.CheckBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'txt_nomi_aste
        '
        Me.txt_nomi_aste.Location = New System.Drawing.Point(97, 128)
        Me.txt_nomi_aste.Name = "txt_nomi_aste"
        Me.txt_nomi_aste.Size = New System.Drawing.Size(192, 20)
        Me.txt_nomi_aste.TabIndex = 38
        '
        'bt_annulla
        '
        Me.bt_annulla.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_annulla.Image = CType(resources.GetObject("bt_annulla.Image"), System.Drawing.Image)
        Me.bt_annulla.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_annulla.Location = New System.Drawing.Point(69, 293)
        Me.bt_annulla.Name = "bt_annulla"
        Me.bt_annulla.Size = New System.Drawing.Size(83, 27)
        Me.bt_annulla.TabIndex = 33
        Me.bt_annulla.Text = "    Annulla"
        Me.bt_annulla.UseVisualStyleBackColor = False
        '
        'bt_importa
        '
        Me.bt_importa.BackColor = System.Drawing.Color.WhiteSmoke
        Me.bt_importa.Image = CType(resources.GetObject("bt_importa.Image"), System.Drawing.Image)
        Me.bt_importa.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.bt_importa.Location = New System.Drawing.Point(158, 293)
        Me.bt_importa.Name = "bt_importa"
        Me.bt_importa.Size = New System.Drawing.Size(83, 27)
        Me.bt_importa.TabIndex = 32
        Me.bt_importa.Text = "     Importa"
        Me.bt_importa.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackgroundImage = CType(resources.GetObject("Panel1.BackgroundImage"), System.Drawing.Image)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(21, 6)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(269, 46)
        Me.Panel1.TabIndex = 31
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(21, 79)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 14)
        Me.Label1.TabIndex = 39
        Me.Label1.Text = "NOME ASTA PER GEOMETRIA"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(23, 131)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(69, 14)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "NOMI ASTE "
        '
        'txt_nome_astaGeom
        '
        Me.txt_nome_astaGeom.Location = New System.Drawing.Point(183, 76)
        Me.txt_nome_astaGeom.Name = "txt_nome_astaGeom"
        Me.txt_nome_astaGeom.Size = New System.Drawing.Size(104, 20)
        Me.txt_nome_astaGeom.TabIndex = 41
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(19, 180)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(91, 14)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "CASI DI CARICO"
        '
        'txt_casiCarico
        '
        Me.txt_casiCarico.Location = New System.Drawing.Point(116, 180)
        Me.txt_casiCarico.Multiline = True
        Me.txt_casiCarico.Name = "txt_casiCarico"
        Me.txt_casiCarico.Size = New System.Drawing.Size(173, 47)
        Me.txt_casiCarico.TabIndex = 43
        '
        'cb_eliminaCasi
        '
        Me.cb_eliminaCasi.AutoSize = True
        Me.cb_eliminaCasi.BackColor = System.Drawing.Color.Transparent
        Me.cb_eliminaCasi.Checked = True
        Me.cb_eliminaCasi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_eliminaCasi.Location = New System.Drawing.Point(28, 232)
        Me.cb_eliminaCasi.Name = "cb_eliminaCasi"
        Me.cb_eliminaCasi.Size = New System.Drawing.Size(168, 18)
        Me.cb_eliminaCasi.TabIndex = 44
        Me.cb_eliminaCasi.Text = "Elimina casi di carico esistenti"
        Me.cb_eliminaCasi.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(198, 61)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 12)
        Me.Label4.TabIndex = 45
        Me.Label4.Text = "(inserire il nome asta)"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(20, 113)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(273, 12)
        Me.Label5.TabIndex = 46
        Me.Label5.Text = "(inserire i nomi aste (separati da "","" o"" -"" ) per importare i carichi)"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(11, 165)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(282, 12)
        Me.Label6.TabIndex = 47
        Me.Label6.Text = "(inserire i nomi dei cai di carico (separati da "","" o"" -"" ) da importare)"
        '
        'cb_autoproponi
        '
        Me.cb_autoproponi.AutoSize = True
        Me.cb_autoproponi.BackColor = System.Drawing.Color.Transparent
        Me.cb_autoproponi.Checked = True
        Me.cb_autoproponi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_autoproponi.Location = New System.Drawing.Point(3, 329)
        Me.cb_autoproponi.Name = "cb_autoproponi"
        Me.cb_autoproponi.Size = New System.Drawing.Size(309, 18)
        Me.cb_autoproponi.TabIndex = 48
        Me.cb_autoproponi.Text = "Esegui in automatico il ""Proponi"" al termine dell'importazione"
        Me.cb_autoproponi.UseVisualStyleBackColor = False
        '
        'cb_autoMixMin
        '
        Me.cb_autoMixMin.AutoSize = True
        Me.cb_autoMixMin.BackColor = System.Drawing.Color.Transparent
        Me.cb_autoMixMin.Checked = True
        Me.cb_autoMixMin.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cb_autoMixMin.Location = New System.Drawing.Point(27, 249)
        Me.cb_autoMixMin.Name = "cb_autoMixMin"
        Me.cb_autoMixMin.Size = New System.Drawing.Size(266, 32)
        Me.cb_autoMixMin.TabIndex = 49
        Me.cb_autoMixMin.Text = "Seleziona in automatico i sestetti massimi e minimi " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "per la verifica"
        Me.cb_autoMixMin.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(79, 198)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(23, 23)
        Me.Button1.TabIndex = 50
        Me.ToolTip1.SetToolTip(Me.Button1, "elenca nella casella di testo tutti i casi di carico SLU caricabili dalle aste el" & _
                "encate")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(27, 197)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 24)
        Me.Label7.TabIndex = 51
        Me.Label7.Text = "mostra tutti " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "i casi utili"
        '
        'ImpPrinera
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = CType(resources.GetObject("$this.BackgroundImage"), System.Drawing.Image)
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(311, 350)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.cb_autoMixMin)
        Me.Controls.Add(Me.cb_autoproponi)
        Me.Controls.Add(Me.txt_nomi_aste)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txt_casiCarico)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt_nome_astaGeom)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.bt_annulla)
        Me.Controls.Add(Me.bt_importa)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cb_eliminaCasi)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label7)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ImpPrinera"
        Me.ShowInTaskbar = False
        Me.Text = "Importa da Prinera"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txt_nomi_aste As System.Windows.Forms.TextBox
    Friend WithEvents bt_annulla As System.Windows.Forms.Button
    Friend WithEvents bt_importa As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_nome_astaGeom As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt_casiCarico As System.Windows.Forms.TextBox
    Friend WithEvents cb_eliminaCasi As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cb_autoproponi As System.Windows.Forms.CheckBox
    Friend WithEvents cb_autoMixMin As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
