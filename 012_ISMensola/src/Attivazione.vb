' Stand-in for the licence activation of IS Mensola, whose activation service is not to be had
' here. It refuses: it makes no key and accepts none, so the program stays in the mode that
' EstDatiProgramma.AvvioProgramma gave it.

''' <summary>
''' Shown at start while the program is in demo mode. "Prosegui" goes on in demo (Ignore), "Esci"
''' or closing the window ends the program (Cancel); it never answers OK, which would mean the
''' program was activated.
''' </summary>
Public Class Attivazione

    Public Sub New()
        InitializeComponent()
        MideVan.WGui.ScalaFontDpi(Me, 96)
    End Sub

    Private Sub btn_prosegui_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_prosegui.Click
        DialogResult = DialogResult.Ignore
    End Sub

    Private Sub btn_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_esci.Click
        DialogResult = DialogResult.Cancel
    End Sub

End Class

Friend Module AttivazioneLicenza

    ''' <summary>
    ''' Activation by key: there is no activation to find, so nothing changes and g_dp.DemoAttiva
    ''' keeps the value that the start-up check set.
    ''' </summary>
    Friend Sub AttivazioneChiave()
    End Sub

End Module
