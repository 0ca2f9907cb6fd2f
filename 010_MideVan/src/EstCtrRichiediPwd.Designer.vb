<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstCtrRichiediPwd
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.c_nome = New System.Windows.Forms.TextBox()
        Me.c_cognome = New System.Windows.Forms.TextBox()
        Me.c_societa = New System.Windows.Forms.TextBox()
        Me.c_email = New System.Windows.Forms.TextBox()
        Me.c_idchiave = New System.Windows.Forms.TextBox()
        Me.c_invia = New System.Windows.Forms.Button()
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
        Me.Label4.Size = New System.Drawing.Size(34, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "e-mail"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "ID Chiave"
        '
        'c_nome
        '
        Me.c_nome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nome.Location = New System.Drawing.Point(80, 8)
        Me.c_nome.Name = "c_nome"
        Me.c_nome.Size = New System.Drawing.Size(232, 20)
        Me.c_nome.TabIndex = 5
        '
        'c_cognome
        '
        Me.c_cognome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cognome.Location = New System.Drawing.Point(80, 32)
        Me.c_cognome.Name = "c_cognome"
        Me.c_cognome.Size = New System.Drawing.Size(232, 20)
        Me.c_cognome.TabIndex = 6
        '
        'c_societa
        '
        Me.c_societa.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_societa.Location = New System.Drawing.Point(80, 56)
        Me.c_societa.Name = "c_societa"
        Me.c_societa.Size = New System.Drawing.Size(232, 20)
        Me.c_societa.TabIndex = 7
        '
        'c_email
        '
        Me.c_email.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_email.Location = New System.Drawing.Point(80, 80)
        Me.c_email.Name = "c_email"
        Me.c_email.Size = New System.Drawing.Size(232, 20)
        Me.c_email.TabIndex = 8
        '
        'c_idchiave
        '
        Me.c_idchiave.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_idchiave.Location = New System.Drawing.Point(80, 104)
        Me.c_idchiave.Name = "c_idchiave"
        Me.c_idchiave.Size = New System.Drawing.Size(232, 20)
        Me.c_idchiave.TabIndex = 9
        '
        'c_invia
        '
        Me.c_invia.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_invia.Location = New System.Drawing.Point(8, 128)
        Me.c_invia.Name = "c_invia"
        Me.c_invia.Size = New System.Drawing.Size(312, 24)
        Me.c_invia.TabIndex = 10
        Me.c_invia.Text = "Invia e-mail di richiesta"
        Me.c_invia.UseVisualStyleBackColor = True
        '
        'c_errp
        '
        Me.c_errp.ContainerControl = Me
        '
        'EstCtrRichiediPwd
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_invia)
        Me.Controls.Add(Me.c_idchiave)
        Me.Controls.Add(Me.c_email)
        Me.Controls.Add(Me.c_societa)
        Me.Controls.Add(Me.c_cognome)
        Me.Controls.Add(Me.c_nome)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "EstCtrRichiediPwd"
        Me.Size = New System.Drawing.Size(328, 160)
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
    Friend WithEvents c_email As System.Windows.Forms.TextBox
    Friend WithEvents c_idchiave As System.Windows.Forms.TextBox
    Friend WithEvents c_invia As System.Windows.Forms.Button
    Friend WithEvents c_errp As System.Windows.Forms.ErrorProvider

End Class
