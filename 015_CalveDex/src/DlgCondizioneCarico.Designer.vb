<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgCondizioneCarico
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgCondizioneCarico))
        Me.c_tipo = New System.Windows.Forms.ComboBox()
        Me.c_pstep0 = New System.Windows.Forms.ComboBox()
        Me.c_pstep1 = New System.Windows.Forms.ComboBox()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_bt_canc = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.c_des = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'c_tipo
        '
        Me.c_tipo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_tipo.FormattingEnabled = True
        Me.c_tipo.Location = New System.Drawing.Point(81, 12)
        Me.c_tipo.Name = "c_tipo"
        Me.c_tipo.Size = New System.Drawing.Size(271, 21)
        Me.c_tipo.TabIndex = 2
        '
        'c_pstep0
        '
        Me.c_pstep0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_pstep0.FormattingEnabled = True
        Me.c_pstep0.Location = New System.Drawing.Point(81, 39)
        Me.c_pstep0.Name = "c_pstep0"
        Me.c_pstep0.Size = New System.Drawing.Size(271, 21)
        Me.c_pstep0.TabIndex = 3
        '
        'c_pstep1
        '
        Me.c_pstep1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_pstep1.FormattingEnabled = True
        Me.c_pstep1.Location = New System.Drawing.Point(80, 66)
        Me.c_pstep1.Name = "c_pstep1"
        Me.c_pstep1.Size = New System.Drawing.Size(272, 21)
        Me.c_pstep1.TabIndex = 4
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(196, 119)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 0
        Me.c_bt_ok.Text = "OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_bt_canc
        '
        Me.c_bt_canc.Image = CType(resources.GetObject("c_bt_canc.Image"), System.Drawing.Image)
        Me.c_bt_canc.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_canc.Location = New System.Drawing.Point(277, 119)
        Me.c_bt_canc.Name = "c_bt_canc"
        Me.c_bt_canc.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_canc.TabIndex = 1
        Me.c_bt_canc.Text = "    Annulla"
        Me.c_bt_canc.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Tipo"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Step iniziale"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 69)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Step Finale"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 96)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Descrizione"
        '
        'c_des
        '
        Me.c_des.Location = New System.Drawing.Point(80, 93)
        Me.c_des.Name = "c_des"
        Me.c_des.Size = New System.Drawing.Size(272, 20)
        Me.c_des.TabIndex = 5
        '
        'DlgCondizioneCarico
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(364, 152)
        Me.Controls.Add(Me.c_des)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_bt_canc)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.c_pstep1)
        Me.Controls.Add(Me.c_pstep0)
        Me.Controls.Add(Me.c_tipo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgCondizioneCarico"
        Me.ShowInTaskbar = False
        Me.Text = "Nuova Condizione di Carico"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_tipo As System.Windows.Forms.ComboBox
    Friend WithEvents c_pstep0 As System.Windows.Forms.ComboBox
    Friend WithEvents c_pstep1 As System.Windows.Forms.ComboBox
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_bt_canc As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents c_des As System.Windows.Forms.TextBox
End Class
