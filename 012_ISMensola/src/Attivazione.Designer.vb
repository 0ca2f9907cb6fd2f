<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Attivazione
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
        Me.lb_messaggio = New System.Windows.Forms.Label()
        Me.btn_prosegui = New System.Windows.Forms.Button()
        Me.btn_esci = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lb_messaggio
        '
        Me.lb_messaggio.Location = New System.Drawing.Point(12, 12)
        Me.lb_messaggio.Name = "lb_messaggio"
        Me.lb_messaggio.Size = New System.Drawing.Size(356, 60)
        Me.lb_messaggio.TabIndex = 0
        Me.lb_messaggio.Text = "IS Mensola non è attivato e funziona in modalità dimostrativa." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "L'attivazione non è disponibile."
        '
        'btn_prosegui
        '
        Me.btn_prosegui.Location = New System.Drawing.Point(174, 84)
        Me.btn_prosegui.Name = "btn_prosegui"
        Me.btn_prosegui.Size = New System.Drawing.Size(110, 25)
        Me.btn_prosegui.TabIndex = 1
        Me.btn_prosegui.Text = "Prosegui in demo"
        Me.btn_prosegui.UseVisualStyleBackColor = True
        '
        'btn_esci
        '
        Me.btn_esci.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btn_esci.Location = New System.Drawing.Point(293, 84)
        Me.btn_esci.Name = "btn_esci"
        Me.btn_esci.Size = New System.Drawing.Size(75, 25)
        Me.btn_esci.TabIndex = 2
        Me.btn_esci.Text = "Esci"
        Me.btn_esci.UseVisualStyleBackColor = True
        '
        'Attivazione
        '
        Me.AcceptButton = Me.btn_prosegui
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btn_esci
        Me.ClientSize = New System.Drawing.Size(380, 121)
        Me.Controls.Add(Me.lb_messaggio)
        Me.Controls.Add(Me.btn_prosegui)
        Me.Controls.Add(Me.btn_esci)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Attivazione"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Attivazione"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lb_messaggio As System.Windows.Forms.Label
    Friend WithEvents btn_prosegui As System.Windows.Forms.Button
    Friend WithEvents btn_esci As System.Windows.Forms.Button
End Class
