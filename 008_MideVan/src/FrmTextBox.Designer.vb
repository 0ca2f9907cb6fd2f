<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmTextBox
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmTextBox))
        Me.c_edit = New System.Windows.Forms.TextBox()
        Me.c_btok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'c_edit
        '
        Me.c_edit.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.c_edit.Location = New System.Drawing.Point(12, 12)
        Me.c_edit.Multiline = True
        Me.c_edit.Name = "c_edit"
        Me.c_edit.ReadOnly = True
        Me.c_edit.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.c_edit.Size = New System.Drawing.Size(364, 183)
        Me.c_edit.TabIndex = 0
        '
        'c_btok
        '
        Me.c_btok.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.c_btok.Image = CType(resources.GetObject("c_btok.Image"), System.Drawing.Image)
        Me.c_btok.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.c_btok.Location = New System.Drawing.Point(156, 201)
        Me.c_btok.Name = "c_btok"
        Me.c_btok.Size = New System.Drawing.Size(75, 23)
        Me.c_btok.TabIndex = 1
        Me.c_btok.Text = "    OK"
        Me.c_btok.UseVisualStyleBackColor = True
        '
        'FrmTextBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(388, 236)
        Me.ControlBox = False
        Me.Controls.Add(Me.c_btok)
        Me.Controls.Add(Me.c_edit)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmTextBox"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "mideVan"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents c_edit As System.Windows.Forms.TextBox
    Friend WithEvents c_btok As System.Windows.Forms.Button
End Class
