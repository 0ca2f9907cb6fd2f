''' <summary>
''' Dialog holding EstCtrInserisciCod (entry of the registration code); it closes once the code
''' has been registered.
''' </summary>
Public Class EstFrmInserisciCod
    Inherits Form

    Private WithEvents c_ctr As New EstCtrInserisciCod()

    Public Sub New()
        Text = "Registrazione"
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
