''' <summary>
''' Modal viewer whose TxtTesto property reads and writes the c_edit text directly, closing with OK.
''' </summary>
Public Class FrmTextBox

    Public Property TxtTesto() As String
        Get
            Return c_edit.Text
        End Get
        Set(ByVal value As String)
            c_edit.Text = value
        End Set
    End Property

    Private Sub c_btok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_btok.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

End Class
