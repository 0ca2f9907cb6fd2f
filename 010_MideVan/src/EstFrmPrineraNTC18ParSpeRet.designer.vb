<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EstFrmPrineraNTC18ParSpeRet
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EstFrmPrineraNTC18ParSpeRet))
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_rpla = New System.Windows.Forms.CheckBox()
        Me.c_rpln = New System.Windows.Forms.ComboBox()
        Me.c_ps = New MideVan.CtrNorNTC17gen18ReticoloParametriSpettrali()
        Me.SuspendLayout()
        'c_bt_ann
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(466, 598)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 6
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        'c_bt_ok
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(385, 598)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 5
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        'c_rpla
        Me.c_rpla.AutoSize = True
        Me.c_rpla.Location = New System.Drawing.Point(12, 12)
        Me.c_rpla.Name = "c_rpla"
        Me.c_rpla.Size = New System.Drawing.Size(149, 17)
        Me.c_rpla.TabIndex = 8
        Me.c_rpla.Text = "Ricerca per nome località:"
        Me.c_rpla.UseVisualStyleBackColor = True
        'c_rpln
        Me.c_rpln.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_rpln.FormattingEnabled = True
        Me.c_rpln.Location = New System.Drawing.Point(171, 10)
        Me.c_rpln.Name = "c_rpln"
        Me.c_rpln.Size = New System.Drawing.Size(370, 21)
        Me.c_rpln.TabIndex = 9
        'c_ps
        Me.c_ps.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_ps.Location = New System.Drawing.Point(11, 37)
        Me.c_ps.Name = "c_ps"
        Me.c_ps.Size = New System.Drawing.Size(530, 555)
        Me.c_ps.TabIndex = 7
        'EstFrmPrineraNTC18ParSpeRet
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 633)
        Me.Controls.Add(Me.c_rpln)
        Me.Controls.Add(Me.c_rpla)
        Me.Controls.Add(Me.c_ps)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "EstFrmPrineraNTC18ParSpeRet"
        Me.ShowInTaskbar = False
        Me.Text = "Parametri Spettrali NTC 18"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_ps As MideVan.CtrNorNTC17gen18ReticoloParametriSpettrali
    Friend WithEvents c_rpla As System.Windows.Forms.CheckBox
    Friend WithEvents c_rpln As System.Windows.Forms.ComboBox
End Class
