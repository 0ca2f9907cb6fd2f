<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstCtrRichiediCod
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
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_nome = New System.Windows.Forms.TextBox()
        Me.c_cognome = New System.Windows.Forms.TextBox()
        Me.c_societa = New System.Windows.Forms.TextBox()
        Me.c_telefono = New System.Windows.Forms.TextBox()
        Me.c_email = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.c_messaggio = New System.Windows.Forms.TextBox()
        Me.c_invia = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.c_infopriv = New System.Windows.Forms.TextBox()
        Me.c_infoacc = New System.Windows.Forms.CheckBox()
        Me.c_errp = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.c_errp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Nome"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(52, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Cognome"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 56)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(43, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Società"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 80)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(49, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Telefono"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(34, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "e-mail"
        '
        'c_nome
        '
        Me.c_nome.Location = New System.Drawing.Point(80, 8)
        Me.c_nome.Name = "c_nome"
        Me.c_nome.Size = New System.Drawing.Size(240, 20)
        Me.c_nome.TabIndex = 5
        '
        'c_cognome
        '
        Me.c_cognome.Location = New System.Drawing.Point(80, 32)
        Me.c_cognome.Name = "c_cognome"
        Me.c_cognome.Size = New System.Drawing.Size(240, 20)
        Me.c_cognome.TabIndex = 6
        '
        'c_societa
        '
        Me.c_societa.Location = New System.Drawing.Point(80, 56)
        Me.c_societa.Name = "c_societa"
        Me.c_societa.Size = New System.Drawing.Size(240, 20)
        Me.c_societa.TabIndex = 7
        '
        'c_telefono
        '
        Me.c_telefono.Location = New System.Drawing.Point(80, 80)
        Me.c_telefono.Name = "c_telefono"
        Me.c_telefono.Size = New System.Drawing.Size(240, 20)
        Me.c_telefono.TabIndex = 8
        '
        'c_email
        '
        Me.c_email.Location = New System.Drawing.Point(80, 104)
        Me.c_email.Name = "c_email"
        Me.c_email.Size = New System.Drawing.Size(240, 20)
        Me.c_email.TabIndex = 9
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Messaggio:"
        '
        'c_messaggio
        '
        Me.c_messaggio.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_messaggio.Location = New System.Drawing.Point(8, 144)
        Me.c_messaggio.Multiline = True
        Me.c_messaggio.Name = "c_messaggio"
        Me.c_messaggio.Size = New System.Drawing.Size(312, 80)
        Me.c_messaggio.TabIndex = 11
        '
        'c_invia
        '
        Me.c_invia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_invia.Location = New System.Drawing.Point(8, 232)
        Me.c_invia.Name = "c_invia"
        Me.c_invia.Size = New System.Drawing.Size(576, 24)
        Me.c_invia.TabIndex = 12
        Me.c_invia.Text = "Invia e-mail di richiesta"
        Me.c_invia.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(336, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(123, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Informativa sulla privacy:"
        '
        'c_infopriv
        '
        Me.c_infopriv.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_infopriv.Location = New System.Drawing.Point(336, 32)
        Me.c_infopriv.Multiline = True
        Me.c_infopriv.Name = "c_infopriv"
        Me.c_infopriv.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.c_infopriv.Size = New System.Drawing.Size(248, 168)
        Me.c_infopriv.TabIndex = 14
        '
        'c_infoacc
        '
        Me.c_infoacc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_infoacc.AutoSize = True
        Me.c_infoacc.Location = New System.Drawing.Point(336, 208)
        Me.c_infoacc.Name = "c_infoacc"
        Me.c_infoacc.Size = New System.Drawing.Size(63, 17)
        Me.c_infoacc.TabIndex = 15
        Me.c_infoacc.Text = "Accetto"
        Me.c_infoacc.UseVisualStyleBackColor = True
        '
        'c_errp
        '
        Me.c_errp.ContainerControl = Me
        '
        'EstCtrRichiediCod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_infoacc)
        Me.Controls.Add(Me.c_infopriv)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.c_invia)
        Me.Controls.Add(Me.c_messaggio)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.c_email)
        Me.Controls.Add(Me.c_telefono)
        Me.Controls.Add(Me.c_societa)
        Me.Controls.Add(Me.c_cognome)
        Me.Controls.Add(Me.c_nome)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "EstCtrRichiediCod"
        Me.Size = New System.Drawing.Size(592, 264)
        CType(Me.c_errp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents c_nome As System.Windows.Forms.TextBox
    Friend WithEvents c_cognome As System.Windows.Forms.TextBox
    Friend WithEvents c_societa As System.Windows.Forms.TextBox
    Friend WithEvents c_telefono As System.Windows.Forms.TextBox
    Friend WithEvents c_email As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_messaggio As System.Windows.Forms.TextBox
    Friend WithEvents c_invia As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents c_infopriv As System.Windows.Forms.TextBox
    Friend WithEvents c_infoacc As System.Windows.Forms.CheckBox
    Friend WithEvents c_errp As System.Windows.Forms.ErrorProvider

End Class
