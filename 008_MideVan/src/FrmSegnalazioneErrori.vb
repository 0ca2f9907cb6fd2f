''' <summary>
''' Error-report dialog that shows three output options of an AppGestoreEccezioni instance as
''' checkboxes and writes every toggle straight back to that instance. The caller must assign
''' ErrGestoreEccezioni after construction, because only then are the date label and checkboxes
''' filled. A link opens the exception details in a FrmTextBox. The two buttons only set
''' DialogResult and close.
''' </summary>
Public Class FrmSegnalazioneErrori
    Private m_ge As AppGestoreEccezioni
    '---------------------------------------------------------------------------------
    Public Sub New()
        InitializeComponent()
        ' CtrImposta exits at once while m_ge is Nothing, so the controls keep their designer
        ' defaults until the property is set.
        m_ge = Nothing
        CtrImposta()
    End Sub

    '---------------------------------------------------------------------------------
    Friend Property ErrGestoreEccezioni() As AppGestoreEccezioni
        Get
            Return m_ge
        End Get
        Set(ByVal value As AppGestoreEccezioni)
            m_ge = value
            ' Changing Checked inside CtrImposta can raise the CheckedChanged handlers, which only
            ' write the same values back into m_ge.
            CtrImposta()
        End Set
    End Property

    Private Sub CtrImposta()

        If m_ge Is Nothing Then
            Exit Sub
        End If


        ' The timestamp is when the handler was assigned, not when the exception was captured.
        c_lab_data.Text = String.Format("L'errore si è verificato in data {0}.", Date.Now)
        c_chk_email.Checked = m_ge.InviaEMail
        c_chk_file.Checked = m_ge.SalvaFile
        c_chk_log.Checked = m_ge.RegistraEventLog
    End Sub

  
    Private Sub c_chk_email_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_chk_email.CheckedChanged
        If m_ge Is Nothing Then
            Exit Sub
        End If
        m_ge.InviaEMail = c_chk_email.Checked
    End Sub

    Private Sub c_chk_file_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_chk_file.CheckedChanged
        If m_ge Is Nothing Then
            Exit Sub
        End If
        m_ge.SalvaFile = c_chk_file.Checked
    End Sub

    Private Sub c_chk_log_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_chk_log.CheckedChanged
        If m_ge Is Nothing Then
            Exit Sub
        End If
        m_ge.RegistraEventLog = c_chk_log.Checked
    End Sub

    Private Sub c_link_cont_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles c_link_cont.LinkClicked
        If m_ge Is Nothing Then
            Exit Sub
        End If

        ' The modal form is disposed explicitly because closing a form shown with ShowDialog does
        ' not dispose it.
        Dim vFrmTextBox As New FrmTextBox
        vFrmTextBox.TxtTesto = m_ge.InfoEccezioni
        vFrmTextBox.ShowDialog()
        vFrmTextBox.Dispose()
    End Sub

    Private Sub c_but_esegui_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_but_esegui.Click
        ' The form does not act on the choice itself; the caller reads DialogResult.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub c_but_esci_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_but_esci.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
