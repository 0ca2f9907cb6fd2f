' Each button builds a relation, unlocks the embedded browser and passes both to
' App.RelApriWebCtr, then refreshes the control while m_eventoff is set. Only the wizard button
' then signals a data change. Once a page finishes loading the browser is locked again, so
' navigation is allowed only from a click until the next completed document.
Partial Public Class CtrPaloQs
    Inherits System.Windows.Forms.UserControl

    Public Delegate Sub ISDatoCambiatoEventHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)

    Private Sub c_ese_con_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_ese_con.Click
        If (m_eventoff = True) Then Exit Sub
        Dim rel As RelRelazione = CreaRelazioneControllo()
        Try
            ' Unlocked here because the completed-document handler locks it again; any exception
            ' from setting these is ignored.
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As Exception

        End Try
        App.RelApriWebCtr(rel, c_web)
        ' While set, handlers that check m_eventoff, this one included, exit early during the
        ' refresh.
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
    End Sub

    Private Sub c_wiz_ese_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_wiz_ese.Click
        If (m_eventoff = True) Then Exit Sub
        Dim rel As RelRelazione = CreaRelazioneWizard()
        Try
            c_web.AllowNavigation = True
            c_web.AllowWebBrowserDrop = True
        Catch ex As Exception

        End Try
        App.RelApriWebCtr(rel, c_web)
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivi()
        CtrAggiornaSemafori()
        m_eventoff = False
        SegnalaDatoCambiato()
    End Sub

    Private Sub c_web_DocumentCompleted(sender As Object, e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles c_web.DocumentCompleted
        Try
            c_web.AllowNavigation = False
            c_web.AllowWebBrowserDrop = False
        Catch ex As Exception

        End Try
    End Sub

End Class
