<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmSegnalazioneErrori
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmSegnalazioneErrori))
        Me.c_pan_top = New System.Windows.Forms.Panel()
        Me.c_lab_titolo = New System.Windows.Forms.Label()
        Me.c_pan_bottom = New System.Windows.Forms.Panel()
        Me.c_but_esci = New System.Windows.Forms.Button()
        Me.c_but_esegui = New System.Windows.Forms.Button()
        Me.c_chk_log = New System.Windows.Forms.CheckBox()
        Me.c_chk_file = New System.Windows.Forms.CheckBox()
        Me.c_chk_email = New System.Windows.Forms.CheckBox()
        Me.c_link_cont = New System.Windows.Forms.LinkLabel()
        Me.c_lab_rapp = New System.Windows.Forms.Label()
        Me.c_lab_rich = New System.Windows.Forms.Label()
        Me.c_lab_data = New System.Windows.Forms.Label()
        Me.c_pan_top.SuspendLayout()
        Me.c_pan_bottom.SuspendLayout()
        Me.SuspendLayout()
        '
        'c_pan_top
        '
        Me.c_pan_top.BackColor = System.Drawing.SystemColors.Window
        Me.c_pan_top.Controls.Add(Me.c_lab_titolo)
        Me.c_pan_top.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_pan_top.Location = New System.Drawing.Point(0, 0)
        Me.c_pan_top.Name = "c_pan_top"
        Me.c_pan_top.Size = New System.Drawing.Size(415, 63)
        Me.c_pan_top.TabIndex = 0
        '
        'c_lab_titolo
        '
        Me.c_lab_titolo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_lab_titolo.Location = New System.Drawing.Point(13, 13)
        Me.c_lab_titolo.Name = "c_lab_titolo"
        Me.c_lab_titolo.Size = New System.Drawing.Size(387, 44)
        Me.c_lab_titolo.TabIndex = 0
        Me.c_lab_titolo.Text = "Si è verificato un errore ed il programma sarà chiuso."
        '
        'c_pan_bottom
        '
        Me.c_pan_bottom.Controls.Add(Me.c_but_esci)
        Me.c_pan_bottom.Controls.Add(Me.c_but_esegui)
        Me.c_pan_bottom.Controls.Add(Me.c_chk_log)
        Me.c_pan_bottom.Controls.Add(Me.c_chk_file)
        Me.c_pan_bottom.Controls.Add(Me.c_chk_email)
        Me.c_pan_bottom.Controls.Add(Me.c_link_cont)
        Me.c_pan_bottom.Controls.Add(Me.c_lab_rapp)
        Me.c_pan_bottom.Controls.Add(Me.c_lab_rich)
        Me.c_pan_bottom.Controls.Add(Me.c_lab_data)
        Me.c_pan_bottom.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_pan_bottom.Location = New System.Drawing.Point(0, 63)
        Me.c_pan_bottom.Name = "c_pan_bottom"
        Me.c_pan_bottom.Size = New System.Drawing.Size(415, 180)
        Me.c_pan_bottom.TabIndex = 1
        '
        'c_but_esci
        '
        Me.c_but_esci.Image = CType(resources.GetObject("c_but_esci.Image"), System.Drawing.Image)
        Me.c_but_esci.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_but_esci.Location = New System.Drawing.Point(325, 153)
        Me.c_but_esci.Name = "c_but_esci"
        Me.c_but_esci.Size = New System.Drawing.Size(75, 23)
        Me.c_but_esci.TabIndex = 8
        Me.c_but_esci.Text = "  Esci"
        Me.c_but_esci.UseVisualStyleBackColor = True
        '
        'c_but_esegui
        '
        Me.c_but_esegui.Image = CType(resources.GetObject("c_but_esegui.Image"), System.Drawing.Image)
        Me.c_but_esegui.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_but_esegui.Location = New System.Drawing.Point(325, 124)
        Me.c_but_esegui.Name = "c_but_esegui"
        Me.c_but_esegui.Size = New System.Drawing.Size(75, 23)
        Me.c_but_esegui.TabIndex = 7
        Me.c_but_esegui.Text = "  Esegui"
        Me.c_but_esegui.UseVisualStyleBackColor = True
        '
        'c_chk_log
        '
        Me.c_chk_log.AutoSize = True
        Me.c_chk_log.Location = New System.Drawing.Point(16, 157)
        Me.c_chk_log.Name = "c_chk_log"
        Me.c_chk_log.Size = New System.Drawing.Size(187, 17)
        Me.c_chk_log.TabIndex = 6
        Me.c_chk_log.Text = "Registra il rapporto come error log."
        Me.c_chk_log.UseVisualStyleBackColor = True
        '
        'c_chk_file
        '
        Me.c_chk_file.AutoSize = True
        Me.c_chk_file.Location = New System.Drawing.Point(16, 134)
        Me.c_chk_file.Name = "c_chk_file"
        Me.c_chk_file.Size = New System.Drawing.Size(135, 17)
        Me.c_chk_file.TabIndex = 5
        Me.c_chk_file.Text = "Salva il rapporto su file."
        Me.c_chk_file.UseVisualStyleBackColor = True
        '
        'c_chk_email
        '
        Me.c_chk_email.AutoSize = True
        Me.c_chk_email.Location = New System.Drawing.Point(16, 111)
        Me.c_chk_email.Name = "c_chk_email"
        Me.c_chk_email.Size = New System.Drawing.Size(149, 17)
        Me.c_chk_email.TabIndex = 4
        Me.c_chk_email.Text = "Invia il rapporto per e-mail."
        Me.c_chk_email.UseVisualStyleBackColor = True
        '
        'c_link_cont
        '
        Me.c_link_cont.AutoSize = True
        Me.c_link_cont.LinkArea = New System.Windows.Forms.LinkArea(45, 3)
        Me.c_link_cont.Location = New System.Drawing.Point(13, 91)
        Me.c_link_cont.Name = "c_link_cont"
        Me.c_link_cont.Size = New System.Drawing.Size(247, 17)
        Me.c_link_cont.TabIndex = 3
        Me.c_link_cont.TabStop = True
        Me.c_link_cont.Text = "Per vedere i contenuti del rapporto, premete qui."
        Me.c_link_cont.UseCompatibleTextRendering = True
        '
        'c_lab_rapp
        '
        Me.c_lab_rapp.Location = New System.Drawing.Point(13, 57)
        Me.c_lab_rapp.Name = "c_lab_rapp"
        Me.c_lab_rapp.Size = New System.Drawing.Size(387, 34)
        Me.c_lab_rapp.TabIndex = 2
        Me.c_lab_rapp.Text = "Abbiamo creato un rapporto che potete inviarci o salvare in un file. Tratteremo i " & _
            "dati che invierete in modo confidenziale ed anonimo."
        '
        'c_lab_rich
        '
        Me.c_lab_rich.AutoSize = True
        Me.c_lab_rich.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_lab_rich.Location = New System.Drawing.Point(13, 28)
        Me.c_lab_rich.Name = "c_lab_rich"
        Me.c_lab_rich.Size = New System.Drawing.Size(203, 13)
        Me.c_lab_rich.TabIndex = 1
        Me.c_lab_rich.Text = "Vi preghiamo di segnalarci l'errore."
        '
        'c_lab_data
        '
        Me.c_lab_data.AutoSize = True
        Me.c_lab_data.Location = New System.Drawing.Point(13, 3)
        Me.c_lab_data.Name = "c_lab_data"
        Me.c_lab_data.Size = New System.Drawing.Size(162, 13)
        Me.c_lab_data.TabIndex = 0
        Me.c_lab_data.Text = "L'errore si è verificato in data {0}."
        '
        'FrmSegnalazioneErrori
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(415, 243)
        Me.ControlBox = False
        Me.Controls.Add(Me.c_pan_bottom)
        Me.Controls.Add(Me.c_pan_top)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmSegnalazioneErrori"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mideVan - Segnalazione Errori"
        Me.c_pan_top.ResumeLayout(False)
        Me.c_pan_bottom.ResumeLayout(False)
        Me.c_pan_bottom.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_pan_top As System.Windows.Forms.Panel
    Friend WithEvents c_lab_titolo As System.Windows.Forms.Label
    Friend WithEvents c_pan_bottom As System.Windows.Forms.Panel
    Friend WithEvents c_link_cont As System.Windows.Forms.LinkLabel
    Friend WithEvents c_lab_rapp As System.Windows.Forms.Label
    Friend WithEvents c_lab_rich As System.Windows.Forms.Label
    Friend WithEvents c_lab_data As System.Windows.Forms.Label
    Friend WithEvents c_chk_log As System.Windows.Forms.CheckBox
    Friend WithEvents c_chk_file As System.Windows.Forms.CheckBox
    Friend WithEvents c_chk_email As System.Windows.Forms.CheckBox
    Friend WithEvents c_but_esci As System.Windows.Forms.Button
    Friend WithEvents c_but_esegui As System.Windows.Forms.Button
End Class
