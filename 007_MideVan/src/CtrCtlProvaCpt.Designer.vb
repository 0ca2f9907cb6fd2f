<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtrCtlProvaCpt
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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
    'Non modificarla in Principale codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CtrCtlProvaCpt))
        Me.c_spl0 = New System.Windows.Forms.SplitContainer
        Me.c_nom = New System.Windows.Forms.TextBox
        Me.c_nom_lbl = New System.Windows.Forms.Label
        Me.c_note = New System.Windows.Forms.TextBox
        Me.c_note_lbl = New System.Windows.Forms.Label
        Me.c_spl1 = New System.Windows.Forms.SplitContainer
        Me.Label6 = New System.Windows.Forms.Label
        Me.c_cpt_eli = New System.Windows.Forms.Button
        Me.c_cpt_svu = New System.Windows.Forms.Button
        Me.c_cpt = New MideVan.CtrGriStringhe
        Me.c_cpt_agg = New System.Windows.Forms.Button
        Me.c_cad = New MideVan.CtrMiniCad
        Me.c_ds = New MideVan.CtrDatiStrumentoCpt
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl0.Panel1.SuspendLayout()
        Me.c_spl0.Panel2.SuspendLayout()
        Me.c_spl0.SuspendLayout()
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.c_spl1.Panel1.SuspendLayout()
        Me.c_spl1.Panel2.SuspendLayout()
        Me.c_spl1.SuspendLayout()
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'c_spl0
        '
        Me.c_spl0.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl0.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_spl0.Location = New System.Drawing.Point(0, 0)
        Me.c_spl0.Name = "c_spl0"
        Me.c_spl0.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'c_spl0.Panel1
        '
        Me.c_spl0.Panel1.Controls.Add(Me.c_nom)
        Me.c_spl0.Panel1.Controls.Add(Me.c_nom_lbl)
        Me.c_spl0.Panel1.Controls.Add(Me.c_note)
        Me.c_spl0.Panel1.Controls.Add(Me.c_note_lbl)
        '
        'c_spl0.Panel2
        '
        Me.c_spl0.Panel2.Controls.Add(Me.c_spl1)
        Me.c_spl0.Size = New System.Drawing.Size(561, 586)
        Me.c_spl0.SplitterDistance = 90
        Me.c_spl0.TabIndex = 3
        '
        'c_nom
        '
        Me.c_nom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_nom.Location = New System.Drawing.Point(131, 3)
        Me.c_nom.Name = "c_nom"
        Me.c_nom.Size = New System.Drawing.Size(427, 20)
        Me.c_nom.TabIndex = 5
        '
        'c_nom_lbl
        '
        Me.c_nom_lbl.AutoSize = True
        Me.c_nom_lbl.Location = New System.Drawing.Point(4, 6)
        Me.c_nom_lbl.Name = "c_nom_lbl"
        Me.c_nom_lbl.Size = New System.Drawing.Size(93, 13)
        Me.c_nom_lbl.TabIndex = 4
        Me.c_nom_lbl.Text = "Nome della prova:"
        '
        'c_note
        '
        Me.c_note.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_note.Location = New System.Drawing.Point(131, 27)
        Me.c_note.Multiline = True
        Me.c_note.Name = "c_note"
        Me.c_note.Size = New System.Drawing.Size(427, 60)
        Me.c_note.TabIndex = 7
        '
        'c_note_lbl
        '
        Me.c_note_lbl.AutoSize = True
        Me.c_note_lbl.Location = New System.Drawing.Point(4, 27)
        Me.c_note_lbl.Name = "c_note_lbl"
        Me.c_note_lbl.Size = New System.Drawing.Size(98, 13)
        Me.c_note_lbl.TabIndex = 6
        Me.c_note_lbl.Text = "Descrizione e note:"
        '
        'c_spl1
        '
        Me.c_spl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_spl1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.c_spl1.Location = New System.Drawing.Point(0, 0)
        Me.c_spl1.Name = "c_spl1"
        '
        'c_spl1.Panel1
        '
        Me.c_spl1.Panel1.Controls.Add(Me.Label6)
        Me.c_spl1.Panel1.Controls.Add(Me.c_cpt_eli)
        Me.c_spl1.Panel1.Controls.Add(Me.c_cpt_svu)
        Me.c_spl1.Panel1.Controls.Add(Me.c_cpt)
        Me.c_spl1.Panel1.Controls.Add(Me.c_cpt_agg)
        '
        'c_spl1.Panel2
        '
        Me.c_spl1.Panel2.Controls.Add(Me.c_cad)
        Me.c_spl1.Panel2.Controls.Add(Me.c_ds)
        Me.c_spl1.Size = New System.Drawing.Size(561, 492)
        Me.c_spl1.SplitterDistance = 243
        Me.c_spl1.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Image = CType(resources.GetObject("Label6.Image"), System.Drawing.Image)
        Me.Label6.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Location = New System.Drawing.Point(4, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(108, 13)
        Me.Label6.TabIndex = 12
        Me.Label6.Text = "        Dati della prova:"
        '
        'c_cpt_eli
        '
        Me.c_cpt_eli.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cpt_eli.Image = CType(resources.GetObject("c_cpt_eli.Image"), System.Drawing.Image)
        Me.c_cpt_eli.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpt_eli.Location = New System.Drawing.Point(84, 466)
        Me.c_cpt_eli.Name = "c_cpt_eli"
        Me.c_cpt_eli.Size = New System.Drawing.Size(75, 23)
        Me.c_cpt_eli.TabIndex = 10
        Me.c_cpt_eli.Text = "    Elimina"
        Me.c_cpt_eli.UseVisualStyleBackColor = True
        '
        'c_cpt_svu
        '
        Me.c_cpt_svu.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cpt_svu.Image = CType(resources.GetObject("c_cpt_svu.Image"), System.Drawing.Image)
        Me.c_cpt_svu.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpt_svu.Location = New System.Drawing.Point(165, 466)
        Me.c_cpt_svu.Name = "c_cpt_svu"
        Me.c_cpt_svu.Size = New System.Drawing.Size(75, 23)
        Me.c_cpt_svu.TabIndex = 11
        Me.c_cpt_svu.Text = "    Svuota"
        Me.c_cpt_svu.UseVisualStyleBackColor = True
        '
        'c_cpt
        '
        Me.c_cpt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_cpt.AutoScroll = True
        Me.c_cpt.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_cpt.BackColor = System.Drawing.SystemColors.Window
        Me.c_cpt.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_cpt.GriAttivaCSV = True
        Me.c_cpt.Location = New System.Drawing.Point(3, 25)
        Me.c_cpt.Name = "c_cpt"
        Me.c_cpt.Size = New System.Drawing.Size(237, 435)
        Me.c_cpt.TabIndex = 0
        '
        'c_cpt_agg
        '
        Me.c_cpt_agg.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.c_cpt_agg.Image = CType(resources.GetObject("c_cpt_agg.Image"), System.Drawing.Image)
        Me.c_cpt_agg.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_cpt_agg.Location = New System.Drawing.Point(3, 466)
        Me.c_cpt_agg.Name = "c_cpt_agg"
        Me.c_cpt_agg.Size = New System.Drawing.Size(75, 23)
        Me.c_cpt_agg.TabIndex = 9
        Me.c_cpt_agg.Text = "    Aggiungi"
        Me.c_cpt_agg.UseVisualStyleBackColor = True
        '
        'c_cad
        '
        Me.c_cad.BackColor = System.Drawing.SystemColors.Window
        Me.c_cad.CadModoMargini = MideVan.CtrMiniCad.ModoMargini.Nessuno
        Me.c_cad.CadSoloLimitiTZ = False
        Me.c_cad.Dock = System.Windows.Forms.DockStyle.Fill
        Me.c_cad.Location = New System.Drawing.Point(0, 106)
        Me.c_cad.Name = "c_cad"
        Me.c_cad.Size = New System.Drawing.Size(314, 386)
        Me.c_cad.TabIndex = 0
        '
        'c_ds
        '
        Me.c_ds.Dock = System.Windows.Forms.DockStyle.Top
        Me.c_ds.Location = New System.Drawing.Point(0, 0)
        Me.c_ds.Name = "c_ds"
        Me.c_ds.Size = New System.Drawing.Size(314, 106)
        Me.c_ds.TabIndex = 1
        '
        'CtrCtlProvaCpt
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.c_spl0)
        Me.Name = "CtrCtlProvaCpt"
        Me.Size = New System.Drawing.Size(561, 586)
        Me.c_spl0.Panel1.ResumeLayout(False)
        Me.c_spl0.Panel1.PerformLayout()
        Me.c_spl0.Panel2.ResumeLayout(False)
        CType(Me.c_spl0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl0.ResumeLayout(False)
        Me.c_spl1.Panel1.ResumeLayout(False)
        Me.c_spl1.Panel1.PerformLayout()
        Me.c_spl1.Panel2.ResumeLayout(False)
        CType(Me.c_spl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.c_spl1.ResumeLayout(False)
        CType(Me.c_cad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_spl0 As System.Windows.Forms.SplitContainer
    Friend WithEvents c_nom As System.Windows.Forms.TextBox
    Friend WithEvents c_nom_lbl As System.Windows.Forms.Label
    Friend WithEvents c_note As System.Windows.Forms.TextBox
    Friend WithEvents c_note_lbl As System.Windows.Forms.Label
    Friend WithEvents c_spl1 As System.Windows.Forms.SplitContainer
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents c_cpt_eli As System.Windows.Forms.Button
    Friend WithEvents c_cpt_agg As System.Windows.Forms.Button
    Friend WithEvents c_cpt_svu As System.Windows.Forms.Button
    Friend WithEvents c_cpt As CtrGriStringhe
    Friend WithEvents c_cad As CtrMiniCad
    Friend WithEvents c_ds As CtrDatiStrumentoCpt

End Class
