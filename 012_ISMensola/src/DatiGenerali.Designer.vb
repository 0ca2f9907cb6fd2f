<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DatiGenerali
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
        Me.lb_descprg = New System.Windows.Forms.Label()
        Me.txt_descprg = New System.Windows.Forms.TextBox()
        Me.lb_commit = New System.Windows.Forms.Label()
        Me.txt_commit = New System.Windows.Forms.TextBox()
        Me.lb_locsito = New System.Windows.Forms.Label()
        Me.txt_locsito = New System.Windows.Forms.TextBox()
        Me.lb_proget = New System.Windows.Forms.Label()
        Me.txt_proget = New System.Windows.Forms.TextBox()
        Me.lb_dirlav = New System.Windows.Forms.Label()
        Me.txt_dirlav = New System.Windows.Forms.TextBox()
        Me.lb_impresa = New System.Windows.Forms.Label()
        Me.txt_impresa = New System.Windows.Forms.TextBox()
        Me.lb_filogo = New System.Windows.Forms.Label()
        Me.txt_filogo = New System.Windows.Forms.TextBox()
        Me.btn_filogo = New System.Windows.Forms.Button()
        Me.btn_datiGen_confEsci = New System.Windows.Forms.Button()
        Me.btn_annulla = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lb_descprg
        '
        Me.lb_descprg.AutoSize = True
        Me.lb_descprg.Location = New System.Drawing.Point(12, 15)
        Me.lb_descprg.Name = "lb_descprg"
        Me.lb_descprg.Size = New System.Drawing.Size(100, 13)
        Me.lb_descprg.TabIndex = 0
        Me.lb_descprg.Text = "Descrizione"
        '
        'txt_descprg
        '
        Me.txt_descprg.Location = New System.Drawing.Point(118, 12)
        Me.txt_descprg.Name = "txt_descprg"
        Me.txt_descprg.Size = New System.Drawing.Size(300, 20)
        Me.txt_descprg.TabIndex = 1
        '
        'lb_commit
        '
        Me.lb_commit.AutoSize = True
        Me.lb_commit.Location = New System.Drawing.Point(12, 43)
        Me.lb_commit.Name = "lb_commit"
        Me.lb_commit.Size = New System.Drawing.Size(100, 13)
        Me.lb_commit.TabIndex = 2
        Me.lb_commit.Text = "Committente"
        '
        'txt_commit
        '
        Me.txt_commit.Location = New System.Drawing.Point(118, 40)
        Me.txt_commit.Name = "txt_commit"
        Me.txt_commit.Size = New System.Drawing.Size(300, 20)
        Me.txt_commit.TabIndex = 3
        '
        'lb_locsito
        '
        Me.lb_locsito.AutoSize = True
        Me.lb_locsito.Location = New System.Drawing.Point(12, 71)
        Me.lb_locsito.Name = "lb_locsito"
        Me.lb_locsito.Size = New System.Drawing.Size(100, 13)
        Me.lb_locsito.TabIndex = 4
        Me.lb_locsito.Text = "Località"
        '
        'txt_locsito
        '
        Me.txt_locsito.Location = New System.Drawing.Point(118, 68)
        Me.txt_locsito.Name = "txt_locsito"
        Me.txt_locsito.Size = New System.Drawing.Size(300, 20)
        Me.txt_locsito.TabIndex = 5
        '
        'lb_proget
        '
        Me.lb_proget.AutoSize = True
        Me.lb_proget.Location = New System.Drawing.Point(12, 99)
        Me.lb_proget.Name = "lb_proget"
        Me.lb_proget.Size = New System.Drawing.Size(100, 13)
        Me.lb_proget.TabIndex = 6
        Me.lb_proget.Text = "Progettista"
        '
        'txt_proget
        '
        Me.txt_proget.Location = New System.Drawing.Point(118, 96)
        Me.txt_proget.Name = "txt_proget"
        Me.txt_proget.Size = New System.Drawing.Size(300, 20)
        Me.txt_proget.TabIndex = 7
        '
        'lb_dirlav
        '
        Me.lb_dirlav.AutoSize = True
        Me.lb_dirlav.Location = New System.Drawing.Point(12, 127)
        Me.lb_dirlav.Name = "lb_dirlav"
        Me.lb_dirlav.Size = New System.Drawing.Size(100, 13)
        Me.lb_dirlav.TabIndex = 8
        Me.lb_dirlav.Text = "Direttore lavori"
        '
        'txt_dirlav
        '
        Me.txt_dirlav.Location = New System.Drawing.Point(118, 124)
        Me.txt_dirlav.Name = "txt_dirlav"
        Me.txt_dirlav.Size = New System.Drawing.Size(300, 20)
        Me.txt_dirlav.TabIndex = 9
        '
        'lb_impresa
        '
        Me.lb_impresa.AutoSize = True
        Me.lb_impresa.Location = New System.Drawing.Point(12, 155)
        Me.lb_impresa.Name = "lb_impresa"
        Me.lb_impresa.Size = New System.Drawing.Size(100, 13)
        Me.lb_impresa.TabIndex = 10
        Me.lb_impresa.Text = "Impresa"
        '
        'txt_impresa
        '
        Me.txt_impresa.Location = New System.Drawing.Point(118, 152)
        Me.txt_impresa.Name = "txt_impresa"
        Me.txt_impresa.Size = New System.Drawing.Size(300, 20)
        Me.txt_impresa.TabIndex = 11
        '
        'lb_filogo
        '
        Me.lb_filogo.AutoSize = True
        Me.lb_filogo.Location = New System.Drawing.Point(12, 183)
        Me.lb_filogo.Name = "lb_filogo"
        Me.lb_filogo.Size = New System.Drawing.Size(100, 13)
        Me.lb_filogo.TabIndex = 12
        Me.lb_filogo.Text = "Logo (file)"
        '
        'txt_filogo
        '
        Me.txt_filogo.Location = New System.Drawing.Point(118, 180)
        Me.txt_filogo.Name = "txt_filogo"
        Me.txt_filogo.Size = New System.Drawing.Size(274, 20)
        Me.txt_filogo.TabIndex = 13
        '
        'btn_filogo
        '
        Me.btn_filogo.Location = New System.Drawing.Point(394, 179)
        Me.btn_filogo.Name = "btn_filogo"
        Me.btn_filogo.Size = New System.Drawing.Size(24, 22)
        Me.btn_filogo.TabIndex = 14
        Me.btn_filogo.Text = "..."
        Me.btn_filogo.UseVisualStyleBackColor = True
        '
        'btn_datiGen_confEsci
        '
        Me.btn_datiGen_confEsci.Location = New System.Drawing.Point(262, 216)
        Me.btn_datiGen_confEsci.Name = "btn_datiGen_confEsci"
        Me.btn_datiGen_confEsci.Size = New System.Drawing.Size(75, 25)
        Me.btn_datiGen_confEsci.TabIndex = 15
        Me.btn_datiGen_confEsci.Text = "Conferma"
        Me.btn_datiGen_confEsci.UseVisualStyleBackColor = True
        '
        'btn_annulla
        '
        Me.btn_annulla.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_annulla.Location = New System.Drawing.Point(343, 216)
        Me.btn_annulla.Name = "btn_annulla"
        Me.btn_annulla.Size = New System.Drawing.Size(75, 25)
        Me.btn_annulla.TabIndex = 16
        Me.btn_annulla.Text = "Annulla"
        Me.btn_annulla.UseVisualStyleBackColor = True
        '
        'DatiGenerali
        '
        Me.AcceptButton = Me.btn_datiGen_confEsci
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_annulla
        Me.ClientSize = New System.Drawing.Size(430, 253)
        Me.Controls.Add(Me.lb_descprg)
        Me.Controls.Add(Me.txt_descprg)
        Me.Controls.Add(Me.lb_commit)
        Me.Controls.Add(Me.txt_commit)
        Me.Controls.Add(Me.lb_locsito)
        Me.Controls.Add(Me.txt_locsito)
        Me.Controls.Add(Me.lb_proget)
        Me.Controls.Add(Me.txt_proget)
        Me.Controls.Add(Me.lb_dirlav)
        Me.Controls.Add(Me.txt_dirlav)
        Me.Controls.Add(Me.lb_impresa)
        Me.Controls.Add(Me.txt_impresa)
        Me.Controls.Add(Me.lb_filogo)
        Me.Controls.Add(Me.txt_filogo)
        Me.Controls.Add(Me.btn_filogo)
        Me.Controls.Add(Me.btn_datiGen_confEsci)
        Me.Controls.Add(Me.btn_annulla)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DatiGenerali"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Dati generali"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lb_descprg As System.Windows.Forms.Label
    Friend WithEvents txt_descprg As System.Windows.Forms.TextBox
    Friend WithEvents lb_commit As System.Windows.Forms.Label
    Friend WithEvents txt_commit As System.Windows.Forms.TextBox
    Friend WithEvents lb_locsito As System.Windows.Forms.Label
    Friend WithEvents txt_locsito As System.Windows.Forms.TextBox
    Friend WithEvents lb_proget As System.Windows.Forms.Label
    Friend WithEvents txt_proget As System.Windows.Forms.TextBox
    Friend WithEvents lb_dirlav As System.Windows.Forms.Label
    Friend WithEvents txt_dirlav As System.Windows.Forms.TextBox
    Friend WithEvents lb_impresa As System.Windows.Forms.Label
    Friend WithEvents txt_impresa As System.Windows.Forms.TextBox
    Friend WithEvents lb_filogo As System.Windows.Forms.Label
    Friend WithEvents txt_filogo As System.Windows.Forms.TextBox
    Friend WithEvents btn_filogo As System.Windows.Forms.Button
    Friend WithEvents btn_datiGen_confEsci As System.Windows.Forms.Button
    Friend WithEvents btn_annulla As System.Windows.Forms.Button
End Class
