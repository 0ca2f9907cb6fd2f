''' <summary>
''' Dialog holding EstCtrRichiediCod (request of the registration code, by e-mail); it closes
''' once the request has been sent.
''' </summary>
Public Class EstFrmRichiediCod
    Inherits EstFrmDialogo

    Private WithEvents c_ctr As New EstCtrRichiediCod()

    Public Sub New()
        Ospita("Richiesta codice di registrazione", c_ctr)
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
