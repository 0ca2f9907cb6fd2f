<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstFrmCtlProveSptImporta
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
    'Può essere modificata in Progettazione Windows Form .  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstFrmCtlProveSptImporta))
        Me.c_tip = New System.Windows.Forms.ToolTip(Me.components)
        Me.c_legint = New System.Windows.Forms.Button()
        Me.c_legspt = New System.Windows.Forms.Button()
        Me.c_carsce = New System.Windows.Forms.Button()
        Me.c_carlav = New System.Windows.Forms.TextBox()
        Me.c_dlgcar = New System.Windows.Forms.FolderBrowserDialog()
        Me.c_selnul = New System.Windows.Forms.Button()
        Me.c_seltut = New System.Windows.Forms.Button()
        Me.c_sotcar = New System.Windows.Forms.CheckBox()
        Me.c_txtfil = New System.Windows.Forms.Label()
        Me.c_lisfil = New System.Windows.Forms.ListView()
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_msg = New MideVan.CtrMsgEsecuzioneBgt()
        Me.SuspendLayout()
        '
        'c_legint
        '
        Me.c_legint.Enabled = False
        Me.c_legint.Image = CType(resources.GetObject("c_legint.Image"), System.Drawing.Image)
        Me.c_legint.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_legint.Location = New System.Drawing.Point(128, 52)
        Me.c_legint.Name = "c_legint"
        Me.c_legint.Size = New System.Drawing.Size(110, 24)
        Me.c_legint.TabIndex = 49
        Me.c_legint.Text = "    Interrompi"
        Me.c_tip.SetToolTip(Me.c_legint, "Interrompe la ricerca delle prove SPT")
        Me.c_legint.UseVisualStyleBackColor = True
        '
        'c_legspt
        '
        Me.c_legspt.Image = CType(resources.GetObject("c_legspt.Image"), System.Drawing.Image)
        Me.c_legspt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_legspt.Location = New System.Drawing.Point(12, 52)
        Me.c_legspt.Name = "c_legspt"
        Me.c_legspt.Size = New System.Drawing.Size(110, 24)
        Me.c_legspt.TabIndex = 46
        Me.c_legspt.Text = "    Avvia ricerca"
        Me.c_tip.SetToolTip(Me.c_legspt, "Ricerca le prove SPT in tutti" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "i file della cartella di lavoro attuale")
        Me.c_legspt.UseVisualStyleBackColor = True
        '
        'c_carsce
        '
        Me.c_carsce.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_carsce.Image = CType(resources.GetObject("c_carsce.Image"), System.Drawing.Image)
        Me.c_carsce.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_carsce.Location = New System.Drawing.Point(588, 23)
        Me.c_carsce.Name = "c_carsce"
        Me.c_carsce.Size = New System.Drawing.Size(140, 24)
        Me.c_carsce.TabIndex = 41
        Me.c_carsce.Text = "    Cambia cartella ..."
        Me.c_tip.SetToolTip(Me.c_carsce, "Apre un'altra cartella di lavoro " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in cui cercare i file")
        Me.c_carsce.UseVisualStyleBackColor = True
        '
        'c_carlav
        '
        Me.c_carlav.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_carlav.Location = New System.Drawing.Point(12, 26)
        Me.c_carlav.Name = "c_carlav"
        Me.c_carlav.ReadOnly = True
        Me.c_carlav.Size = New System.Drawing.Size(570, 20)
        Me.c_carlav.TabIndex = 40
        Me.c_tip.SetToolTip(Me.c_carlav, "Cartella di lavoro in cui cercare" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "i file da cui caricare le prove SPT")
        '
        'c_selnul
        '
        Me.c_selnul.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_selnul.Enabled = False
        Me.c_selnul.Image = CType(resources.GetObject("c_selnul.Image"), System.Drawing.Image)
        Me.c_selnul.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_selnul.Location = New System.Drawing.Point(128, 514)
        Me.c_selnul.Name = "c_selnul"
        Me.c_selnul.Size = New System.Drawing.Size(110, 23)
        Me.c_selnul.TabIndex = 51
        Me.c_selnul.Text = "   Deseleziona"
        Me.c_selnul.UseVisualStyleBackColor = True
        '
        'c_seltut
        '
        Me.c_seltut.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_seltut.Enabled = False
        Me.c_seltut.Image = CType(resources.GetObject("c_seltut.Image"), System.Drawing.Image)
        Me.c_seltut.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_seltut.Location = New System.Drawing.Point(12, 514)
        Me.c_seltut.Name = "c_seltut"
        Me.c_seltut.Size = New System.Drawing.Size(110, 23)
        Me.c_seltut.TabIndex = 50
        Me.c_seltut.Text = "    Seleziona tutto"
        Me.c_seltut.UseVisualStyleBackColor = True
        '
        'c_sotcar
        '
        Me.c_sotcar.AutoSize = True
        Me.c_sotcar.Checked = True
        Me.c_sotcar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_sotcar.Location = New System.Drawing.Point(244, 57)
        Me.c_sotcar.Name = "c_sotcar"
        Me.c_sotcar.Size = New System.Drawing.Size(139, 17)
        Me.c_sotcar.TabIndex = 48
        Me.c_sotcar.Text = "Cerca nelle sottocartelle"
        Me.c_sotcar.UseVisualStyleBackColor = True
        '
        'c_txtfil
        '
        Me.c_txtfil.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_txtfil.Image = CType(resources.GetObject("c_txtfil.Image"), System.Drawing.Image)
        Me.c_txtfil.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_txtfil.Location = New System.Drawing.Point(12, 227)
        Me.c_txtfil.Name = "c_txtfil"
        Me.c_txtfil.Size = New System.Drawing.Size(716, 18)
        Me.c_txtfil.TabIndex = 47
        Me.c_txtfil.Text = "      Elenco delle prove SPT trovate. Spuntare le prove SPT che si desidera utilizza" & _
    "re."
        Me.c_txtfil.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'c_lisfil
        '
        Me.c_lisfil.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_lisfil.Location = New System.Drawing.Point(12, 250)
        Me.c_lisfil.Name = "c_lisfil"
        Me.c_lisfil.Size = New System.Drawing.Size(716, 258)
        Me.c_lisfil.TabIndex = 45
        Me.c_lisfil.UseCompatibleStateImageBehavior = False
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(653, 514)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 44
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Enabled = False
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(572, 514)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 43
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Cartella di lavoro:"
        '
        'c_msg
        '
        Me.c_msg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_msg.Location = New System.Drawing.Point(12, 82)
        Me.c_msg.Name = "c_msg"
        Me.c_msg.Size = New System.Drawing.Size(716, 140)
        Me.c_msg.TabIndex = 39
        '
        'EstFrmCtlProveSptImporta
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(740, 549)
        Me.ControlBox = False
        Me.Controls.Add(Me.c_selnul)
        Me.Controls.Add(Me.c_seltut)
        Me.Controls.Add(Me.c_legint)
        Me.Controls.Add(Me.c_sotcar)
        Me.Controls.Add(Me.c_txtfil)
        Me.Controls.Add(Me.c_legspt)
        Me.Controls.Add(Me.c_lisfil)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_carsce)
        Me.Controls.Add(Me.c_carlav)
        Me.Controls.Add(Me.c_msg)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstFrmCtlProveSptImporta"
        Me.ShowInTaskbar = False
        Me.Text = "Ricerca ed importazione di prove SPT da file"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_tip As System.Windows.Forms.ToolTip
    Friend WithEvents c_dlgcar As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents c_selnul As System.Windows.Forms.Button
    Friend WithEvents c_seltut As System.Windows.Forms.Button
    Friend WithEvents c_legint As System.Windows.Forms.Button
    Friend WithEvents c_sotcar As System.Windows.Forms.CheckBox
    Friend WithEvents c_txtfil As System.Windows.Forms.Label
    Friend WithEvents c_legspt As System.Windows.Forms.Button
    Friend WithEvents c_lisfil As System.Windows.Forms.ListView
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_carsce As System.Windows.Forms.Button
    Friend WithEvents c_carlav As System.Windows.Forms.TextBox
    Friend WithEvents c_msg As MideVan.CtrMsgEsecuzioneBgt
End Class
