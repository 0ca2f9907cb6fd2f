<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstCtrInfo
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
    'Non modificarla all'interno dell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstCtrInfo))
        Me.c_img = New System.Windows.Forms.PictureBox()
        Me.c_tab = New System.Windows.Forms.TabControl()
        Me.c_tab_prod = New System.Windows.Forms.TabPage()
        Me.c_linkMail = New System.Windows.Forms.LinkLabel()
        Me.c_linkHome = New System.Windows.Forms.LinkLabel()
        Me.c_TelAss = New System.Windows.Forms.Label()
        Me.c_TelInfo = New System.Windows.Forms.Label()
        Me.c_labOmnia = New System.Windows.Forms.Label()
        Me.c_labVersione = New System.Windows.Forms.Label()
        Me.c_labDesc = New System.Windows.Forms.Label()
        Me.c_labTitolo = New System.Windows.Forms.Label()
        Me.c_tab_att = New System.Windows.Forms.TabPage()
        Me.c_ch_txt = New System.Windows.Forms.RichTextBox()
        Me.c_tab_sis = New System.Windows.Forms.TabPage()
        Me.c_sis_txt = New System.Windows.Forms.TextBox()
        Me.c_tab_asm = New System.Windows.Forms.TabPage()
        Me.c_asm_lis = New System.Windows.Forms.ListView()
        Me.c_tab_ser = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.c_err_smtp = New System.Windows.Forms.TextBox()
        Me.c_err_mitt = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.c_err_log = New System.Windows.Forms.CheckBox()
        Me.c_err_file = New System.Windows.Forms.CheckBox()
        Me.c_err_email = New System.Windows.Forms.CheckBox()
        Me.c_msg = New MideVan.AppMsgRichTextBox(Me.components)
        CType(Me.c_img, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_tab.SuspendLayout()
        Me.c_tab_prod.SuspendLayout()
        Me.c_tab_att.SuspendLayout()
        Me.c_tab_sis.SuspendLayout()
        Me.c_tab_asm.SuspendLayout()
        Me.c_tab_ser.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_img
        '
        Me.c_img.Image = CType(resources.GetObject("c_img.Image"), System.Drawing.Image)
        Me.c_img.Location = New System.Drawing.Point(8, 8)
        Me.c_img.Name = "c_img"
        Me.c_img.Size = New System.Drawing.Size(29, 228)
        Me.c_img.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.c_img.TabIndex = 0
        Me.c_img.TabStop = False
        '
        'c_tab
        '
        Me.c_tab.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_tab.Controls.Add(Me.c_tab_prod)
        Me.c_tab.Controls.Add(Me.c_tab_att)
        Me.c_tab.Controls.Add(Me.c_tab_sis)
        Me.c_tab.Controls.Add(Me.c_tab_asm)
        Me.c_tab.Controls.Add(Me.c_tab_ser)
        Me.c_tab.Location = New System.Drawing.Point(43, 8)
        Me.c_tab.Name = "c_tab"
        Me.c_tab.SelectedIndex = 0
        Me.c_tab.Size = New System.Drawing.Size(337, 228)
        Me.c_tab.TabIndex = 1
        '
        'c_tab_prod
        '
        Me.c_tab_prod.Controls.Add(Me.c_linkMail)
        Me.c_tab_prod.Controls.Add(Me.c_linkHome)
        Me.c_tab_prod.Controls.Add(Me.c_TelAss)
        Me.c_tab_prod.Controls.Add(Me.c_TelInfo)
        Me.c_tab_prod.Controls.Add(Me.c_labOmnia)
        Me.c_tab_prod.Controls.Add(Me.c_labVersione)
        Me.c_tab_prod.Controls.Add(Me.c_labDesc)
        Me.c_tab_prod.Controls.Add(Me.c_labTitolo)
        Me.c_tab_prod.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_prod.Name = "c_tab_prod"
        Me.c_tab_prod.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_prod.Size = New System.Drawing.Size(329, 202)
        Me.c_tab_prod.TabIndex = 0
        Me.c_tab_prod.Text = "Prodotto"
        Me.c_tab_prod.UseVisualStyleBackColor = True
        '
        'c_linkMail
        '
        Me.c_linkMail.LinkArea = New System.Windows.Forms.LinkArea(6, 19)
        Me.c_linkMail.Location = New System.Drawing.Point(8, 176)
        Me.c_linkMail.Name = "c_linkMail"
        Me.c_linkMail.Size = New System.Drawing.Size(150, 16)
        Me.c_linkMail.TabIndex = 7
        Me.c_linkMail.TabStop = True
        Me.c_linkMail.Text = "mail: studio@calc.example"
        Me.c_linkMail.UseCompatibleTextRendering = True
        '
        'c_linkHome
        '
        Me.c_linkHome.LinkArea = New System.Windows.Forms.LinkArea(5, 16)
        Me.c_linkHome.Location = New System.Drawing.Point(8, 152)
        Me.c_linkHome.Name = "c_linkHome"
        Me.c_linkHome.Size = New System.Drawing.Size(150, 16)
        Me.c_linkHome.TabIndex = 6
        Me.c_linkHome.TabStop = True
        Me.c_linkHome.Text = "web: www.calc.example"
        Me.c_linkHome.UseCompatibleTextRendering = True
        '
        'c_TelAss
        '
        Me.c_TelAss.Location = New System.Drawing.Point(172, 176)
        Me.c_TelAss.Name = "c_TelAss"
        Me.c_TelAss.Size = New System.Drawing.Size(125, 16)
        Me.c_TelAss.TabIndex = 5
        Me.c_TelAss.Text = "tel. assist.: 0110000002"
        '
        'c_TelInfo
        '
        Me.c_TelInfo.Location = New System.Drawing.Point(172, 152)
        Me.c_TelInfo.Name = "c_TelInfo"
        Me.c_TelInfo.Size = New System.Drawing.Size(125, 16)
        Me.c_TelInfo.TabIndex = 4
        Me.c_TelInfo.Text = "tel. info.: 0110000001"
        '
        'c_labOmnia
        '
        Me.c_labOmnia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_labOmnia.Location = New System.Drawing.Point(8, 104)
        Me.c_labOmnia.Name = "c_labOmnia"
        Me.c_labOmnia.Size = New System.Drawing.Size(315, 40)
        Me.c_labOmnia.TabIndex = 3
        Me.c_labOmnia.Text = "Studio Calc e mideVan - Programmi di calcolo per l'Ingegneria Civile. Per informaz" & _
            "ioni  0110000001 o studio@calc.example"
        '
        'c_labVersione
        '
        Me.c_labVersione.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_labVersione.Location = New System.Drawing.Point(8, 72)
        Me.c_labVersione.Name = "c_labVersione"
        Me.c_labVersione.Size = New System.Drawing.Size(315, 16)
        Me.c_labVersione.TabIndex = 2
        Me.c_labVersione.Text = "Versione"
        '
        'c_labDesc
        '
        Me.c_labDesc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_labDesc.Location = New System.Drawing.Point(8, 32)
        Me.c_labDesc.Name = "c_labDesc"
        Me.c_labDesc.Size = New System.Drawing.Size(315, 32)
        Me.c_labDesc.TabIndex = 1
        Me.c_labDesc.Text = "Descrizione"
        '
        'c_labTitolo
        '
        Me.c_labTitolo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_labTitolo.Location = New System.Drawing.Point(8, 8)
        Me.c_labTitolo.Name = "c_labTitolo"
        Me.c_labTitolo.Size = New System.Drawing.Size(315, 16)
        Me.c_labTitolo.TabIndex = 0
        Me.c_labTitolo.Text = "Titolo"
        '
        'c_tab_att
        '
        Me.c_tab_att.Controls.Add(Me.c_ch_txt)
        Me.c_tab_att.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_att.Name = "c_tab_att"
        Me.c_tab_att.Padding = New System.Windows.Forms.Padding(3)
        Me.c_tab_att.Size = New System.Drawing.Size(329, 202)
        Me.c_tab_att.TabIndex = 1
        Me.c_tab_att.Text = "Attivazione"
        Me.c_tab_att.UseVisualStyleBackColor = True
        '
        'c_ch_txt
        '
        Me.c_ch_txt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_ch_txt.Location = New System.Drawing.Point(3, 3)
        Me.c_ch_txt.Name = "c_ch_txt"
        Me.c_ch_txt.ReadOnly = True
        Me.c_ch_txt.Size = New System.Drawing.Size(323, 196)
        Me.c_ch_txt.TabIndex = 0
        Me.c_ch_txt.Text = ""
        '
        'c_tab_sis
        '
        Me.c_tab_sis.Controls.Add(Me.c_sis_txt)
        Me.c_tab_sis.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_sis.Name = "c_tab_sis"
        Me.c_tab_sis.Size = New System.Drawing.Size(329, 202)
        Me.c_tab_sis.TabIndex = 2
        Me.c_tab_sis.Text = "Sistema"
        Me.c_tab_sis.UseVisualStyleBackColor = True
        '
        'c_sis_txt
        '
        Me.c_sis_txt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_sis_txt.Location = New System.Drawing.Point(0, 0)
        Me.c_sis_txt.Multiline = True
        Me.c_sis_txt.Name = "c_sis_txt"
        Me.c_sis_txt.ReadOnly = True
        Me.c_sis_txt.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.c_sis_txt.Size = New System.Drawing.Size(329, 202)
        Me.c_sis_txt.TabIndex = 0
        Me.c_sis_txt.WordWrap = False
        '
        'c_tab_asm
        '
        Me.c_tab_asm.Controls.Add(Me.c_asm_lis)
        Me.c_tab_asm.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_asm.Name = "c_tab_asm"
        Me.c_tab_asm.Size = New System.Drawing.Size(329, 202)
        Me.c_tab_asm.TabIndex = 4
        Me.c_tab_asm.Text = "Librerie"
        Me.c_tab_asm.UseVisualStyleBackColor = True
        '
        'c_asm_lis
        '
        Me.c_asm_lis.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_asm_lis.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.c_asm_lis.Location = New System.Drawing.Point(0, 0)
        Me.c_asm_lis.MultiSelect = False
        Me.c_asm_lis.Name = "c_asm_lis"
        Me.c_asm_lis.ShowItemToolTips = True
        Me.c_asm_lis.Size = New System.Drawing.Size(329, 202)
        Me.c_asm_lis.TabIndex = 0
        Me.c_asm_lis.UseCompatibleStateImageBehavior = False
        Me.c_asm_lis.View = System.Windows.Forms.View.Details
        '
        'c_tab_ser
        '
        Me.c_tab_ser.Controls.Add(Me.GroupBox2)
        Me.c_tab_ser.Controls.Add(Me.GroupBox1)
        Me.c_tab_ser.Location = New System.Drawing.Point(4, 22)
        Me.c_tab_ser.Name = "c_tab_ser"
        Me.c_tab_ser.Size = New System.Drawing.Size(329, 202)
        Me.c_tab_ser.TabIndex = 3
        Me.c_tab_ser.Text = "Segnalazione errori"
        Me.c_tab_ser.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.c_err_smtp)
        Me.GroupBox2.Controls.Add(Me.c_err_mitt)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 97)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(323, 76)
        Me.GroupBox2.TabIndex = 17
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Dati per e-mail"
        '
        'c_err_smtp
        '
        Me.c_err_smtp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_err_smtp.Location = New System.Drawing.Point(90, 45)
        Me.c_err_smtp.Name = "c_err_smtp"
        Me.c_err_smtp.ReadOnly = True
        Me.c_err_smtp.Size = New System.Drawing.Size(227, 20)
        Me.c_err_smtp.TabIndex = 19
        '
        'c_err_mitt
        '
        Me.c_err_mitt.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_err_mitt.Location = New System.Drawing.Point(90, 19)
        Me.c_err_mitt.Name = "c_err_mitt"
        Me.c_err_mitt.ReadOnly = True
        Me.c_err_mitt.Size = New System.Drawing.Size(227, 20)
        Me.c_err_mitt.TabIndex = 18
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(74, 13)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Server SMTP:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Mittente e-mail:"
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.c_err_log)
        Me.GroupBox1.Controls.Add(Me.c_err_file)
        Me.GroupBox1.Controls.Add(Me.c_err_email)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(323, 88)
        Me.GroupBox1.TabIndex = 16
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "In caso di errore non gestito"
        '
        'c_err_log
        '
        Me.c_err_log.AutoSize = True
        Me.c_err_log.Location = New System.Drawing.Point(6, 42)
        Me.c_err_log.Name = "c_err_log"
        Me.c_err_log.Size = New System.Drawing.Size(187, 17)
        Me.c_err_log.TabIndex = 12
        Me.c_err_log.Text = "Registra il rapporto come error log."
        Me.c_err_log.UseVisualStyleBackColor = True
        '
        'c_err_file
        '
        Me.c_err_file.AutoSize = True
        Me.c_err_file.Location = New System.Drawing.Point(6, 19)
        Me.c_err_file.Name = "c_err_file"
        Me.c_err_file.Size = New System.Drawing.Size(135, 17)
        Me.c_err_file.TabIndex = 11
        Me.c_err_file.Text = "Salva il rapporto su file."
        Me.c_err_file.UseVisualStyleBackColor = True
        '
        'c_err_email
        '
        Me.c_err_email.AutoSize = True
        Me.c_err_email.Location = New System.Drawing.Point(6, 65)
        Me.c_err_email.Name = "c_err_email"
        Me.c_err_email.Size = New System.Drawing.Size(221, 17)
        Me.c_err_email.TabIndex = 10
        Me.c_err_email.Text = "Invia un rapporto per e-mail all'assistenza."
        Me.c_err_email.UseVisualStyleBackColor = True
        '
        'c_msg
        '
        Me.c_msg.MsgRichTextBox = Me.c_ch_txt
        '
        'EstCtrInfo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_tab)
        Me.Controls.Add(Me.c_img)
        Me.Name = "EstCtrInfo"
        Me.Size = New System.Drawing.Size(388, 247)
        CType(Me.c_img, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_tab.ResumeLayout(False)
        Me.c_tab_prod.ResumeLayout(False)
        Me.c_tab_att.ResumeLayout(False)
        Me.c_tab_sis.ResumeLayout(False)
        Me.c_tab_sis.PerformLayout()
        Me.c_tab_asm.ResumeLayout(False)
        Me.c_tab_ser.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_img As System.Windows.Forms.PictureBox
    Friend WithEvents c_tab As System.Windows.Forms.TabControl
    Friend WithEvents c_tab_prod As System.Windows.Forms.TabPage
    Friend WithEvents c_tab_att As System.Windows.Forms.TabPage
    Friend WithEvents c_tab_sis As System.Windows.Forms.TabPage
    Friend WithEvents c_labVersione As System.Windows.Forms.Label
    Friend WithEvents c_labDesc As System.Windows.Forms.Label
    Friend WithEvents c_labTitolo As System.Windows.Forms.Label
    Friend WithEvents c_labOmnia As System.Windows.Forms.Label
    Friend WithEvents c_TelAss As System.Windows.Forms.Label
    Friend WithEvents c_TelInfo As System.Windows.Forms.Label
    Friend WithEvents c_linkMail As System.Windows.Forms.LinkLabel
    Friend WithEvents c_linkHome As System.Windows.Forms.LinkLabel
    Friend WithEvents c_sis_txt As System.Windows.Forms.TextBox
    Friend WithEvents c_msg As MideVan.AppMsgRichTextBox
    Friend WithEvents c_tab_ser As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents c_err_log As System.Windows.Forms.CheckBox
    Friend WithEvents c_err_file As System.Windows.Forms.CheckBox
    Friend WithEvents c_err_email As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents c_err_smtp As System.Windows.Forms.TextBox
    Friend WithEvents c_err_mitt As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_tab_asm As System.Windows.Forms.TabPage
    Friend WithEvents c_asm_lis As System.Windows.Forms.ListView
    Friend WithEvents c_ch_txt As System.Windows.Forms.RichTextBox

End Class
