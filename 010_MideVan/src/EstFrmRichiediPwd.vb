''' <summary>
''' Dialog holding EstCtrRichiediPwd (request of the password for the hardware key, by e-mail);
''' it closes once the request has been sent.
''' </summary>
Public Class EstFrmRichiediPwd
    Inherits Form

    Private WithEvents c_ctr As New EstCtrRichiediPwd()

    Public Sub New()
        Text = "Richiesta password"
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = c_ctr.Size
        c_ctr.Dock = DockStyle.Fill
        Controls.Add(c_ctr)
    End Sub

    Public Property InfoTitolo() As String
        Get
            Return c_ctr.InfoTitolo
        End Get
        Set(ByVal value As String)
            c_ctr.InfoTitolo = value
        End Set
    End Property

    Private Sub c_ctr_ISMailSend(ByVal sender As Object, ByVal e As EventArgs) Handles c_ctr.ISMailSend
        DialogResult = DialogResult.OK
    End Sub

End Class
