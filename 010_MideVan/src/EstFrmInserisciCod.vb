''' <summary>
''' Dialog holding EstCtrInserisciCod (entry of the registration code); it closes once the code
''' has been registered.
''' </summary>
Public Class EstFrmInserisciCod
    Inherits EstFrmDialogo

    Private WithEvents c_ctr As New EstCtrInserisciCod()

    Public Sub New()
        Ospita("Registrazione", c_ctr)
    End Sub

    Public Property InfoTitolo() As String
        Get
            Return c_ctr.InfoTitolo
        End Get
        Set(ByVal value As String)
            c_ctr.InfoTitolo = value
        End Set
    End Property

    Public Property InfoCodice() As String
        Get
            Return c_ctr.InfoCodice
        End Get
        Set(ByVal value As String)
            c_ctr.InfoCodice = value
        End Set
    End Property

    Private Sub c_ctr_ISCodRegistered(ByVal sender As Object, ByVal e As EventArgs) Handles c_ctr.ISCodRegistered
        DialogResult = DialogResult.OK
    End Sub

End Class
