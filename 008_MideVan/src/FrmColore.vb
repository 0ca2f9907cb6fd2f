''' <summary>
''' Dialog whose ColColore passes reads and writes straight to c_col; OK and cancel set DialogResult
''' to OK or Cancel before closing, so a modal caller checks the result before reading ColColore.
''' </summary>
Public Class FrmColore

    Public Property ColColore() As System.Drawing.Color
        Get
            Return c_col.ColColore()
        End Get
        Set(ByVal value As System.Drawing.Color)
            c_col.ColColore() = value
        End Set
    End Property

    Private Sub c_bt_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ok.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_bt_ann_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_bt_ann.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
