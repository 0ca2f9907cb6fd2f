<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class A00_principale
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
        Me.urlnorma_c = New System.Windows.Forms.LinkLabel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.gammaS_c = New System.Windows.Forms.TextBox()
        Me.titolo_dati_materiali_c = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.norma_c = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.descrizNorma_c = New System.Windows.Forms.TextBox()
        Me.LB_nomiFile_c = New System.Windows.Forms.ListBox()
        Me.immagine_c = New System.Windows.Forms.Button()
        Me.annulla_c = New System.Windows.Forms.Button()
        Me.carica_c = New System.Windows.Forms.Button()
        Me.LB_datimateriale_c = New System.Windows.Forms.ListBox()
        Me.betatest_c = New System.Windows.Forms.Label()
        Me.CK_Kunitario_c = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'urlnorma_c
        '
        Me.urlnorma_c.Location = New System.Drawing.Point(14, 255)
        Me.urlnorma_c.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.urlnorma_c.Name = "urlnorma_c"
        Me.urlnorma_c.Size = New System.Drawing.Size(192, 13)
        Me.urlnorma_c.TabIndex = 127
        Me.urlnorma_c.TabStop = True
        Me.urlnorma_c.Tag = "www.sito-norme.example"
        Me.urlnorma_c.Text = "url norma"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 242)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(32, 13)
        Me.Label4.TabIndex = 126
        Me.Label4.Text = "URL:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(581, 198)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 123
        Me.Label2.Text = "Gamma S:"
        '
        'gammaS_c
        '
        Me.gammaS_c.Location = New System.Drawing.Point(583, 215)
        Me.gammaS_c.Name = "gammaS_c"
        Me.gammaS_c.Size = New System.Drawing.Size(75, 20)
        Me.gammaS_c.TabIndex = 122
        Me.gammaS_c.Text = "1.15"
        '
        'titolo_dati_materiali_c
        '
        Me.titolo_dati_materiali_c.AutoSize = True
        Me.titolo_dati_materiali_c.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.titolo_dati_materiali_c.Location = New System.Drawing.Point(212, 12)
        Me.titolo_dati_materiali_c.Name = "titolo_dati_materiali_c"
        Me.titolo_dati_materiali_c.Size = New System.Drawing.Size(574, 14)
        Me.titolo_dati_materiali_c.TabIndex = 121
        Me.titolo_dati_materiali_c.Text = "  |denominazione| tipo        | Es    | fyk  | ftk  | euk  |eudlim|C.omog|SammTA|"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 13)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 120
        Me.Label1.Text = "FILE DATI :"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(14, 275)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(44, 13)
        Me.Label19.TabIndex = 119
        Me.Label19.Text = "Norma :"
        '
        'norma_c
        '
        Me.norma_c.Location = New System.Drawing.Point(12, 292)
        Me.norma_c.Name = "norma_c"
        Me.norma_c.ReadOnly = True
        Me.norma_c.Size = New System.Drawing.Size(195, 20)
        Me.norma_c.TabIndex = 118
        Me.norma_c.Text = "UNI EN 338"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(14, 199)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(97, 13)
        Me.Label14.TabIndex = 117
        Me.Label14.Text = "Descrizione norma:"
        '
        'descrizNorma_c
        '
        Me.descrizNorma_c.Location = New System.Drawing.Point(12, 215)
        Me.descrizNorma_c.Name = "descrizNorma_c"
        Me.descrizNorma_c.ReadOnly = True
        Me.descrizNorma_c.Size = New System.Drawing.Size(280, 20)
        Me.descrizNorma_c.TabIndex = 116
        Me.descrizNorma_c.Text = "descrizione"
        '
        'LB_nomiFile_c
        '
        Me.LB_nomiFile_c.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_nomiFile_c.FormattingEnabled = True
        Me.LB_nomiFile_c.ItemHeight = 14
        Me.LB_nomiFile_c.Location = New System.Drawing.Point(11, 31)
        Me.LB_nomiFile_c.Name = "LB_nomiFile_c"
        Me.LB_nomiFile_c.Size = New System.Drawing.Size(198, 158)
        Me.LB_nomiFile_c.TabIndex = 115
        '
        'immagine_c
        '
        Me.immagine_c.Location = New System.Drawing.Point(768, 284)
        Me.immagine_c.Name = "immagine_c"
        Me.immagine_c.Size = New System.Drawing.Size(21, 28)
        Me.immagine_c.TabIndex = 114
        Me.immagine_c.Text = "<"
        Me.ToolTip1.SetToolTip(Me.immagine_c, "Riferimenti")
        Me.immagine_c.UseVisualStyleBackColor = True
        '
        'annulla_c
        '
        Me.annulla_c.Location = New System.Drawing.Point(689, 284)
        Me.annulla_c.Name = "annulla_c"
        Me.annulla_c.Size = New System.Drawing.Size(73, 28)
        Me.annulla_c.TabIndex = 113
        Me.annulla_c.Text = "ANNULLA"
        Me.annulla_c.UseVisualStyleBackColor = True
        '
        'carica_c
        '
        Me.carica_c.Location = New System.Drawing.Point(583, 284)
        Me.carica_c.Name = "carica_c"
        Me.carica_c.Size = New System.Drawing.Size(100, 28)
        Me.carica_c.TabIndex = 112
        Me.carica_c.Text = "CARICA"
        Me.carica_c.UseVisualStyleBackColor = True
        '
        'LB_datimateriale_c
        '
        Me.LB_datimateriale_c.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LB_datimateriale_c.FormattingEnabled = True
        Me.LB_datimateriale_c.ItemHeight = 14
        Me.LB_datimateriale_c.Location = New System.Drawing.Point(211, 31)
        Me.LB_datimateriale_c.Name = "LB_datimateriale_c"
        Me.LB_datimateriale_c.Size = New System.Drawing.Size(579, 158)
        Me.LB_datimateriale_c.TabIndex = 111
        '
        'betatest_c
        '
        Me.betatest_c.AutoSize = True
        Me.betatest_c.BackColor = System.Drawing.Color.Black
        Me.betatest_c.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.betatest_c.ForeColor = System.Drawing.Color.Red
        Me.betatest_c.Location = New System.Drawing.Point(408, 252)
        Me.betatest_c.Name = "betatest_c"
        Me.betatest_c.Size = New System.Drawing.Size(83, 16)
        Me.betatest_c.TabIndex = 128
        Me.betatest_c.Text = "BETA TEST"
        '
        'CK_Kunitario_c
        '
        Me.CK_Kunitario_c.AutoSize = True
        Me.CK_Kunitario_c.Location = New System.Drawing.Point(720, 216)
        Me.CK_Kunitario_c.Name = "CK_Kunitario_c"
        Me.CK_Kunitario_c.Size = New System.Drawing.Size(70, 17)
        Me.CK_Kunitario_c.TabIndex = 129
        Me.CK_Kunitario_c.Text = "K unitario"
        Me.CK_Kunitario_c.UseVisualStyleBackColor = True
        '
        'A00_principale
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(802, 322)
        Me.Controls.Add(Me.CK_Kunitario_c)
        Me.Controls.Add(Me.betatest_c)
        Me.Controls.Add(Me.urlnorma_c)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.gammaS_c)
        Me.Controls.Add(Me.titolo_dati_materiali_c)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.norma_c)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.descrizNorma_c)
        Me.Controls.Add(Me.LB_nomiFile_c)
        Me.Controls.Add(Me.immagine_c)
        Me.Controls.Add(Me.annulla_c)
        Me.Controls.Add(Me.carica_c)
        Me.Controls.Add(Me.LB_datimateriale_c)
        Me.Name = "A00_principale"
        Me.Text = "Form1"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents urlnorma_c As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents gammaS_c As System.Windows.Forms.TextBox
    Friend WithEvents titolo_dati_materiali_c As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents norma_c As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents descrizNorma_c As System.Windows.Forms.TextBox
    Friend WithEvents LB_nomiFile_c As System.Windows.Forms.ListBox
    Friend WithEvents immagine_c As System.Windows.Forms.Button
    Friend WithEvents annulla_c As System.Windows.Forms.Button
    Friend WithEvents carica_c As System.Windows.Forms.Button
    Friend WithEvents LB_datimateriale_c As System.Windows.Forms.ListBox
    Friend WithEvents betatest_c As System.Windows.Forms.Label
    Friend WithEvents CK_Kunitario_c As System.Windows.Forms.CheckBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
