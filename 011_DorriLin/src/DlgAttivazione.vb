''' <summary>
''' Demo notice shown by IperFondForm.OnLoad when the program runs in DEMO mode. It stands in for
''' the licence activation dialog, which is not part of this code: it makes and accepts no key, so
''' it never returns OK. "Continua" (Ignore) lets the form load in DEMO mode; "Esci" or closing the
''' window (Cancel) ends the program.
''' </summary>
Public Class DlgAttivazione
    Inherits System.Windows.Forms.Form

    Private WithEvents c_testo As System.Windows.Forms.Label
    Private WithEvents c_continua As System.Windows.Forms.Button
    Private WithEvents c_esci As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.c_testo = New System.Windows.Forms.Label
        Me.c_continua = New System.Windows.Forms.Button
        Me.c_esci = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'c_testo
        '
        Me.c_testo.Location = New System.Drawing.Point(12, 12)
        Me.c_testo.Name = "c_testo"
        Me.c_testo.Size = New System.Drawing.Size(360, 60)
        Me.c_testo.Text = "IS IperFond è in modalità DEMO." & ControlChars.CrLf & _
                          "L'attivazione della licenza non è disponibile in questa versione."
        '
        'c_continua
        '
        Me.c_continua.DialogResult = System.Windows.Forms.DialogResult.Ignore
        Me.c_continua.Location = New System.Drawing.Point(166, 84)
        Me.c_continua.Name = "c_continua"
        Me.c_continua.Size = New System.Drawing.Size(100, 25)
        Me.c_continua.Text = "Continua"
        '
        'c_esci
        '
        Me.c_esci.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.c_esci.Location = New System.Drawing.Point(272, 84)
        Me.c_esci.Name = "c_esci"
        Me.c_esci.Size = New System.Drawing.Size(100, 25)
        Me.c_esci.Text = "Esci"
        '
        'DlgAttivazione
        '
        Me.AcceptButton = Me.c_continua
        Me.CancelButton = Me.c_esci
        Me.ClientSize = New System.Drawing.Size(384, 121)
        Me.Controls.Add(Me.c_testo)
        Me.Controls.Add(Me.c_continua)
        Me.Controls.Add(Me.c_esci)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DlgAttivazione"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "IS IperFond - DEMO"
        Me.ResumeLayout(False)
    End Sub

End Class
