<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DlgProponiCasi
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DlgProponiCasi))
        Me.c_annulla = New System.Windows.Forms.Button()
        Me.c_ok = New System.Windows.Forms.Button()
        Me.c_eli_esi = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.c_gen_dm88 = New System.Windows.Forms.CheckBox()
        Me.c_gen_ntc08app1 = New System.Windows.Forms.CheckBox()
        Me.c_gen_ntc08app2 = New System.Windows.Forms.CheckBox()
        Me.c_fond_opsos = New System.Windows.Forms.CheckBox()
        Me.c_tver_0 = New System.Windows.Forms.RadioButton()
        Me.c_tver_1 = New System.Windows.Forms.RadioButton()
        Me.c_gen_ntc08upl = New System.Windows.Forms.CheckBox()
        Me.c_gen_ntc08equ = New System.Windows.Forms.CheckBox()
        Me.c_agg_sol = New System.Windows.Forms.CheckBox()
        Me.c_agg_sol_val = New MideVan.CtrGriStringhe()
        Me.c_gen_ntc18upl = New System.Windows.Forms.CheckBox()
        Me.c_gen_ntc18equ = New System.Windows.Forms.CheckBox()
        Me.c_gen_ntc18app2 = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'c_annulla
        '
        Me.c_annulla.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_annulla.Image = CType(resources.GetObject("c_annulla.Image"), System.Drawing.Image)
        Me.c_annulla.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_annulla.Location = New System.Drawing.Point(402, 494)
        Me.c_annulla.Name = "c_annulla"
        Me.c_annulla.Size = New System.Drawing.Size(75, 23)
        Me.c_annulla.TabIndex = 1
        Me.c_annulla.Text = "    Annulla"
        Me.c_annulla.UseVisualStyleBackColor = True
        '
        'c_ok
        '
        Me.c_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ok.Image = CType(resources.GetObject("c_ok.Image"), System.Drawing.Image)
        Me.c_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_ok.Location = New System.Drawing.Point(321, 494)
        Me.c_ok.Name = "c_ok"
        Me.c_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_ok.TabIndex = 0
        Me.c_ok.Text = "OK"
        Me.c_ok.UseVisualStyleBackColor = True
        '
        'c_eli_esi
        '
        Me.c_eli_esi.AutoSize = True
        Me.c_eli_esi.Checked = True
        Me.c_eli_esi.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_eli_esi.Location = New System.Drawing.Point(12, 291)
        Me.c_eli_esi.Name = "c_eli_esi"
        Me.c_eli_esi.Size = New System.Drawing.Size(195, 17)
        Me.c_eli_esi.TabIndex = 9
        Me.c_eli_esi.Text = "Elimina i casi di calcolo già esistenti."
        Me.c_eli_esi.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(398, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Genera automaticamente i casi di calcolo e tutti i coefficienti di sicurezza nece" & _
            "ssari."
        '
        'c_gen_dm88
        '
        Me.c_gen_dm88.AutoSize = True
        Me.c_gen_dm88.Location = New System.Drawing.Point(12, 47)
        Me.c_gen_dm88.Name = "c_gen_dm88"
        Me.c_gen_dm88.Size = New System.Drawing.Size(449, 17)
        Me.c_gen_dm88.TabIndex = 3
        Me.c_gen_dm88.Text = "Genera caso per calcolo secondo Decreto del Ministero dei lavori pubblici 11 marz" & _
            "o 1988."
        Me.c_gen_dm88.UseVisualStyleBackColor = True
        '
        'c_gen_ntc08app1
        '
        Me.c_gen_ntc08app1.AutoSize = True
        Me.c_gen_ntc08app1.Location = New System.Drawing.Point(12, 70)
        Me.c_gen_ntc08app1.Name = "c_gen_ntc08app1"
        Me.c_gen_ntc08app1.Size = New System.Drawing.Size(421, 17)
        Me.c_gen_ntc08app1.TabIndex = 4
        Me.c_gen_ntc08app1.Text = "Genera casi per calcolo secondo NTC 14 gennaio 2008, approccio 1 (STR e GEO)."
        Me.c_gen_ntc08app1.UseVisualStyleBackColor = True
        '
        'c_gen_ntc08app2
        '
        Me.c_gen_ntc08app2.AutoSize = True
        Me.c_gen_ntc08app2.Location = New System.Drawing.Point(12, 93)
        Me.c_gen_ntc08app2.Name = "c_gen_ntc08app2"
        Me.c_gen_ntc08app2.Size = New System.Drawing.Size(390, 17)
        Me.c_gen_ntc08app2.TabIndex = 5
        Me.c_gen_ntc08app2.Text = "Genera caso per calcolo secondo NTC 14 gennaio 2008, approccio 2 (STR)."
        Me.c_gen_ntc08app2.UseVisualStyleBackColor = True
        '
        'c_fond_opsos
        '
        Me.c_fond_opsos.AutoSize = True
        Me.c_fond_opsos.Location = New System.Drawing.Point(12, 268)
        Me.c_fond_opsos.Name = "c_fond_opsos"
        Me.c_fond_opsos.Size = New System.Drawing.Size(285, 17)
        Me.c_fond_opsos.TabIndex = 8
        Me.c_fond_opsos.Text = "Genera coefficienti per fondazioni di opere di sostegno."
        Me.c_fond_opsos.UseVisualStyleBackColor = True
        '
        'c_tver_0
        '
        Me.c_tver_0.AutoSize = True
        Me.c_tver_0.Checked = True
        Me.c_tver_0.Location = New System.Drawing.Point(12, 245)
        Me.c_tver_0.Name = "c_tver_0"
        Me.c_tver_0.Size = New System.Drawing.Size(139, 17)
        Me.c_tver_0.TabIndex = 6
        Me.c_tver_0.TabStop = True
        Me.c_tver_0.Text = "Esegui verifiche drenate"
        Me.c_tver_0.UseVisualStyleBackColor = True
        '
        'c_tver_1
        '
        Me.c_tver_1.AutoSize = True
        Me.c_tver_1.Location = New System.Drawing.Point(167, 245)
        Me.c_tver_1.Name = "c_tver_1"
        Me.c_tver_1.Size = New System.Drawing.Size(208, 17)
        Me.c_tver_1.TabIndex = 7
        Me.c_tver_1.TabStop = True
        Me.c_tver_1.Text = "Esegui verifiche drenate e non drenate"
        Me.c_tver_1.UseVisualStyleBackColor = True
        '
        'c_gen_ntc08upl
        '
        Me.c_gen_ntc08upl.AutoSize = True
        Me.c_gen_ntc08upl.Location = New System.Drawing.Point(12, 139)
        Me.c_gen_ntc08upl.Name = "c_gen_ntc08upl"
        Me.c_gen_ntc08upl.Size = New System.Drawing.Size(404, 17)
        Me.c_gen_ntc08upl.TabIndex = 11
        Me.c_gen_ntc08upl.Text = "Genera caso per calcolo secondo NTC 14 gennaio 2008, galleggiamento (UPL)."
        Me.c_gen_ntc08upl.UseVisualStyleBackColor = True
        '
        'c_gen_ntc08equ
        '
        Me.c_gen_ntc08equ.AutoSize = True
        Me.c_gen_ntc08equ.Location = New System.Drawing.Point(12, 116)
        Me.c_gen_ntc08equ.Name = "c_gen_ntc08equ"
        Me.c_gen_ntc08equ.Size = New System.Drawing.Size(372, 17)
        Me.c_gen_ntc08equ.TabIndex = 10
        Me.c_gen_ntc08equ.Text = "Genera casi per calcolo secondo NTC 14 gennaio 2008, equilibrio (EQU)."
        Me.c_gen_ntc08equ.UseVisualStyleBackColor = True
        '
        'c_agg_sol
        '
        Me.c_agg_sol.AutoSize = True
        Me.c_agg_sol.Location = New System.Drawing.Point(12, 323)
        Me.c_agg_sol.Name = "c_agg_sol"
        Me.c_agg_sol.Size = New System.Drawing.Size(377, 43)
        Me.c_agg_sol.TabIndex = 12
        Me.c_agg_sol.Text = "Inserisci le seguenti azioni nelle combinazioni." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(N.B.: procedu" & _
            "ra di prima approssimazione che non può tenere in conto" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "il compo" & _
            "rtamento della sovrastruttura e tantomeno valutare azioni sismiche)"
        Me.c_agg_sol.UseVisualStyleBackColor = True
        '
        'c_agg_sol_val
        '
        Me.c_agg_sol_val.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_agg_sol_val.AutoScroll = True
        Me.c_agg_sol_val.AutoScrollMinSize = New System.Drawing.Size(41, 21)
        Me.c_agg_sol_val.BackColor = System.Drawing.SystemColors.Window
        Me.c_agg_sol_val.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.c_agg_sol_val.ForeColor = System.Drawing.SystemColors.WindowText
        Me.c_agg_sol_val.GriAttivaCSV = True
        Me.c_agg_sol_val.GriBloccaIntestazione = True
        Me.c_agg_sol_val.Location = New System.Drawing.Point(15, 372)
        Me.c_agg_sol_val.Name = "c_agg_sol_val"
        Me.c_agg_sol_val.Size = New System.Drawing.Size(462, 116)
        Me.c_agg_sol_val.TabIndex = 98
        '
        'c_gen_ntc18upl
        '
        Me.c_gen_ntc18upl.AutoSize = True
        Me.c_gen_ntc18upl.Location = New System.Drawing.Point(12, 208)
        Me.c_gen_ntc18upl.Name = "c_gen_ntc18upl"
        Me.c_gen_ntc18upl.Size = New System.Drawing.Size(404, 17)
        Me.c_gen_ntc18upl.TabIndex = 101
        Me.c_gen_ntc18upl.Text = "Genera caso per calcolo secondo NTC 17 gennaio 2018, galleggiamento (UPL)."
        Me.c_gen_ntc18upl.UseVisualStyleBackColor = True
        '
        'c_gen_ntc18equ
        '
        Me.c_gen_ntc18equ.AutoSize = True
        Me.c_gen_ntc18equ.Location = New System.Drawing.Point(12, 185)
        Me.c_gen_ntc18equ.Name = "c_gen_ntc18equ"
        Me.c_gen_ntc18equ.Size = New System.Drawing.Size(372, 17)
        Me.c_gen_ntc18equ.TabIndex = 100
        Me.c_gen_ntc18equ.Text = "Genera casi per calcolo secondo NTC 17 gennaio 2018, equilibrio (EQU)."
        Me.c_gen_ntc18equ.UseVisualStyleBackColor = True
        '
        'c_gen_ntc18app2
        '
        Me.c_gen_ntc18app2.AutoSize = True
        Me.c_gen_ntc18app2.Checked = True
        Me.c_gen_ntc18app2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.c_gen_ntc18app2.Location = New System.Drawing.Point(12, 162)
        Me.c_gen_ntc18app2.Name = "c_gen_ntc18app2"
        Me.c_gen_ntc18app2.Size = New System.Drawing.Size(390, 17)
        Me.c_gen_ntc18app2.TabIndex = 99
        Me.c_gen_ntc18app2.Text = "Genera caso per calcolo secondo NTC 17 gennaio 2018, approccio 2 (STR)."
        Me.c_gen_ntc18app2.UseVisualStyleBackColor = True
        '
        'DlgProponiCasi
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(489, 529)
        Me.Controls.Add(Me.c_gen_ntc18upl)
        Me.Controls.Add(Me.c_gen_ntc18equ)
        Me.Controls.Add(Me.c_gen_ntc18app2)
        Me.Controls.Add(Me.c_agg_sol_val)
        Me.Controls.Add(Me.c_agg_sol)
        Me.Controls.Add(Me.c_gen_ntc08upl)
        Me.Controls.Add(Me.c_gen_ntc08equ)
        Me.Controls.Add(Me.c_tver_1)
        Me.Controls.Add(Me.c_tver_0)
        Me.Controls.Add(Me.c_fond_opsos)
        Me.Controls.Add(Me.c_gen_ntc08app2)
        Me.Controls.Add(Me.c_gen_ntc08app1)
        Me.Controls.Add(Me.c_gen_dm88)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.c_eli_esi)
        Me.Controls.Add(Me.c_annulla)
        Me.Controls.Add(Me.c_ok)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DlgProponiCasi"
        Me.ShowInTaskbar = False
        Me.Text = "Genera casi di calcolo"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_annulla As System.Windows.Forms.Button
    Friend WithEvents c_ok As System.Windows.Forms.Button
    Friend WithEvents c_eli_esi As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents c_gen_dm88 As System.Windows.Forms.CheckBox
    Friend WithEvents c_gen_ntc08app1 As System.Windows.Forms.CheckBox
    Friend WithEvents c_gen_ntc08app2 As System.Windows.Forms.CheckBox
    Friend WithEvents c_fond_opsos As System.Windows.Forms.CheckBox
    Friend WithEvents c_tver_0 As System.Windows.Forms.RadioButton
    Friend WithEvents c_tver_1 As System.Windows.Forms.RadioButton
    Friend WithEvents c_gen_ntc08upl As System.Windows.Forms.CheckBox
    Friend WithEvents c_gen_ntc08equ As System.Windows.Forms.CheckBox
    Friend WithEvents c_agg_sol As System.Windows.Forms.CheckBox
    Friend WithEvents c_agg_sol_val As MideVan.CtrGriStringhe
    Friend WithEvents c_gen_ntc18upl As System.Windows.Forms.CheckBox
    Friend WithEvents c_gen_ntc18equ As System.Windows.Forms.CheckBox
    Friend WithEvents c_gen_ntc18app2 As System.Windows.Forms.CheckBox
End Class
