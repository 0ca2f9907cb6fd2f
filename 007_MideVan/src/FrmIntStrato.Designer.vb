<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmIntStrato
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmIntStrato))
        Me.c_bt_ann = New System.Windows.Forms.Button()
        Me.c_bt_ok = New System.Windows.Forms.Button()
        Me.c_is = New MideVan.CtrIntStrato()
        Me.SuspendLayout()
        '
        'c_bt_ann
        '
        Me.c_bt_ann.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ann.Image = CType(resources.GetObject("c_bt_ann.Image"), System.Drawing.Image)
        Me.c_bt_ann.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ann.Location = New System.Drawing.Point(826, 614)
        Me.c_bt_ann.Name = "c_bt_ann"
        Me.c_bt_ann.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ann.TabIndex = 33
        Me.c_bt_ann.Text = "    Annulla"
        Me.c_bt_ann.UseVisualStyleBackColor = True
        '
        'c_bt_ok
        '
        Me.c_bt_ok.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_bt_ok.Image = CType(resources.GetObject("c_bt_ok.Image"), System.Drawing.Image)
        Me.c_bt_ok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_bt_ok.Location = New System.Drawing.Point(745, 614)
        Me.c_bt_ok.Name = "c_bt_ok"
        Me.c_bt_ok.Size = New System.Drawing.Size(75, 23)
        Me.c_bt_ok.TabIndex = 32
        Me.c_bt_ok.Text = "    OK"
        Me.c_bt_ok.UseVisualStyleBackColor = True
        '
        'c_is
        '
        Me.c_is.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_is.IntProveCptAggiungibili = False
        Me.c_is.IntProveCptEliminabili = False
        Me.c_is.IntProveCptModificabili = False
        Me.c_is.IntProveSptAggiungibili = False
        Me.c_is.IntProveSptEliminabili = False
        Me.c_is.IntProveSptModificabili = False
        Me.c_is.Location = New System.Drawing.Point(3, 3)
        Me.c_is.Name = "c_is"
        Me.c_is.Size = New System.Drawing.Size(907, 605)
        Me.c_is.TabIndex = 34
        '
        'FrmIntStrato
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0! _
            , 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(913, 649)
        Me.Controls.Add(Me.c_is)
        Me.Controls.Add(Me.c_bt_ann)
        Me.Controls.Add(Me.c_bt_ok)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmIntStrato"
        Me.ShowInTaskbar = False
        Me.Text = "Parametri meccanici-geotecnici"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents c_bt_ann As System.Windows.Forms.Button
    Friend WithEvents c_bt_ok As System.Windows.Forms.Button
    Friend WithEvents c_is As MideVan.CtrIntStrato
End Class
