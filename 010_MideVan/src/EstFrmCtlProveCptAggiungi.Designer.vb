<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstFrmCtlProveCptAggiungi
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
    'Non modificarla mediante l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstFrmCtlProveCptAggiungi))
        Me.c_pred = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_nome = New System.Windows.Forms.TextBox()
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_rb1 = New System.Windows.Forms.RadioButton()
        Me.c_rb0 = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.c_cata = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'c_pred
        '
        Me.c_pred.AutoSize = True
        Me.c_pred.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_pred.Location = New System.Drawing.Point(11, 100)
        Me.c_pred.Name = "c_pred"
        Me.c_pred.Size = New System.Drawing.Size(144, 17)
        Me.c_pred.TabIndex = 19
        Me.c_pred.Text = "Imposta come predefinita"
        Me.c_pred.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(8, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(279, 16)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "      Nome della nuova prova CPT:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_nome
        '
        Me.c_nome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nome.Location = New System.Drawing.Point(29, 31)
        Me.c_nome.Name = "c_nome"
        Me.c_nome.Size = New System.Drawing.Size(258, 20)
        Me.c_nome.TabIndex = 17
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(212, 123)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 16
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(131, 123)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 15
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_rb1
        '
        Me.c_rb1.AutoSize = True
        Me.c_rb1.Location = New System.Drawing.Point(12, 76)
        Me.c_rb1.Name = "c_rb1"
        Me.c_rb1.Size = New System.Drawing.Size(14, 13)
        Me.c_rb1.TabIndex = 23
        Me.c_rb1.UseVisualStyleBackColor = True
        '
        'c_rb0
        '
        Me.c_rb0.AutoSize = True
        Me.c_rb0.Checked = True
        Me.c_rb0.Location = New System.Drawing.Point(12, 34)
        Me.c_rb0.Name = "c_rb0"
        Me.c_rb0.Size = New System.Drawing.Size(14, 13)
        Me.c_rb0.TabIndex = 22
        Me.c_rb0.TabStop = True
        Me.c_rb0.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.Image = CType(resources.GetObject("Label2.Image"), System.Drawing.Image)
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Location = New System.Drawing.Point(8, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(279, 16)
        Me.Label2.TabIndex = 21
        Me.Label2.Text = "      Sovrascrivi una prova esistente:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_cata
        '
        Me.c_cata.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cata.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.c_cata.FormattingEnabled = True
        Me.c_cata.Location = New System.Drawing.Point(29, 73)
        Me.c_cata.Name = "c_cata"
        Me.c_cata.Size = New System.Drawing.Size(258, 21)
        Me.c_cata.TabIndex = 20
        '
        'EstFrmCtlProveCptAggiungi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(299, 158)
        Me.Controls.Add(Me.c_rb1)
        Me.Controls.Add(Me.c_rb0)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.c_cata)
        Me.Controls.Add(Me.c_pred)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_nome)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstFrmCtlProveCptAggiungi"
        Me.ShowInTaskbar = False
        Me.Text = "Aggiungi prova CPT"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_pred As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_nome As System.Windows.Forms.TextBox
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_rb1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_rb0 As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents c_cata As System.Windows.Forms.ComboBox
End Class
