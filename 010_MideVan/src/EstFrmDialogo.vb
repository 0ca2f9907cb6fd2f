''' <summary>
''' A fixed dialog, centred on its owner, filled by one control: the base of the registration and
''' request dialogs of EstCtrInfo.
''' </summary>
Public MustInherit Class EstFrmDialogo
    Inherits Form

    Protected Sub Ospita(ByVal titolo As String, ByVal ctr As Control)
        Text = titolo
        StartPosition = FormStartPosition.CenterParent
        FormBorderStyle = FormBorderStyle.FixedDialog
        MinimizeBox = False
        MaximizeBox = False
        ShowInTaskbar = False
        ClientSize = ctr.Size
        ctr.Dock = DockStyle.Fill
        Controls.Add(ctr)
    End Sub

End Class
