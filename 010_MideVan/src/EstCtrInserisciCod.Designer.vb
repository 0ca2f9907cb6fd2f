<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstCtrInserisciCod
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione
    'Può essere modificata in Progettazione
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.c_nome = New System.Windows.Forms.TextBox
        Me.c_cognome = New System.Windows.Forms.TextBox
        Me.c_email = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.c_s64 = New System.Windows.Forms.TextBox
        Me.c_attiva = New System.Windows.Forms.Button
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
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "e-mail"
        '
        'c_nome
        '
        Me.c_nome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nome.Location = New System.Drawing.Point(80, 8)
        Me.c_nome.Name = "c_nome"
        Me.c_nome.Size = New System.Drawing.Size(248, 20)
        Me.c_nome.TabIndex = 3
        '
        'c_cognome
        '
        Me.c_cognome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cognome.Location = New System.Drawing.Point(80, 32)
        Me.c_cognome.Name = "c_cognome"
        Me.c_cognome.Size = New System.Drawing.Size(248, 20)
        Me.c_cognome.TabIndex = 4
        '
        'c_email
        '
        Me.c_email.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_email.Location = New System.Drawing.Point(80, 56)
        Me.c_email.Name = "c_email"
        Me.c_email.Size = New System.Drawing.Size(248, 20)
        Me.c_email.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(108, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Codice di attivazione:"
        '
        'c_s64
        '
        Me.c_s64.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_s64.Location = New System.Drawing.Point(8, 104)
        Me.c_s64.Multiline = True
        Me.c_s64.Name = "c_s64"
        Me.c_s64.Size = New System.Drawing.Size(320, 80)
        Me.c_s64.TabIndex = 7
        '
        'c_attiva
        '
        Me.c_attiva.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_attiva.Location = New System.Drawing.Point(8, 190)
        Me.c_attiva.Name = "c_attiva"
        Me.c_attiva.Size = New System.Drawing.Size(320, 24)
        Me.c_attiva.TabIndex = 8
        Me.c_attiva.Text = "Inserisci il codice ed attiva il prodotto"
        Me.c_attiva.UseVisualStyleBackColor = True
        '
        'c_errp
        '
        Me.c_errp.ContainerControl = Me
        '
        'EstCtrInserisciCod
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_attiva)
        Me.Controls.Add(Me.c_s64)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.c_email)
        Me.Controls.Add(Me.c_cognome)
        Me.Controls.Add(Me.c_nome)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "EstCtrInserisciCod"
        Me.Size = New System.Drawing.Size(344, 224)
        CType(Me.c_errp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents c_nome As System.Windows.Forms.TextBox
    Friend WithEvents c_cognome As System.Windows.Forms.TextBox
    Friend WithEvents c_email As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_s64 As System.Windows.Forms.TextBox
    Friend WithEvents c_attiva As System.Windows.Forms.Button
    Friend WithEvents c_errp As System.Windows.Forms.ErrorProvider

End Class
