''' <summary>
''' Window that runs a piece of work on a background thread as soon as it is shown, with its
''' messages and progress (a CtrMsgEsecuzioneBgt) and one button: Annulla while the work runs
''' (it asks the work to stop), Chiudi once it has ended. The window cannot be closed while the
''' work runs: closing it asks the work to stop. What happens at the end follows
''' MsgOpzioniChiusura.
''' </summary>
Public Class FrmMsgEsecuzioneBgt
    Inherits Form

    ''' <summary>The work: it receives the message interfaces of the window.</summary>
    Public Delegate Sub FunzioneAvvio(ByVal ies As IMsgEsecuzione)

    ''' <summary>
    ''' UsoCodice: the window closes by itself when the work ends, and the calling code goes on.
    ''' SoloME: it closes by itself only when the work reported no error; otherwise it stays open
    ''' on the messages. AuMENonChiudere: it stays open on the messages until the user closes it.
    ''' </summary>
    Public Enum OpzioniChiusura
        UsoCodice
        SoloME
        AuMENonChiudere
    End Enum

    Private WithEvents c_msg As New CtrMsgEsecuzioneBgt()
    Private WithEvents c_bt As New Button()
    Private m_opch As OpzioniChiusura = OpzioniChiusura.AuMENonChiudere
    Private m_fun As FunzioneAvvio = Nothing
    Private m_mostra As Boolean = True

    Public Sub New()
        Text = "Esecuzione"
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        MinimizeBox = False
        MaximizeBox = False
        ClientSize = New Size(560, 320)
        c_bt.Text = "Annulla"
        c_bt.Dock = DockStyle.Bottom
        c_bt.Height = 28
        c_msg.Dock = DockStyle.Fill
        Controls.Add(c_msg)
        Controls.Add(c_bt)
        CancelButton = c_bt
    End Sub

    Public Property MsgOpzioniChiusura() As OpzioniChiusura
        Get
            Return m_opch
        End Get
        Set(ByVal value As OpzioniChiusura)
            m_opch = value
        End Set
    End Property

    Public Property MsgFunzioneAvvio() As FunzioneAvvio
        Get
            Return m_fun
        End Get
        Set(ByVal value As FunzioneAvvio)
            m_fun = value
        End Set
    End Property

    ''' <summary>With False only the progress bar and the button are shown.</summary>
    Public Property MsgMostraMessaggi() As Boolean
        Get
            Return m_mostra
        End Get
        Set(ByVal value As Boolean)
            m_mostra = value
            ClientSize = If(value, New Size(560, 320), New Size(560, 16 + c_bt.Height))
        End Set
    End Property

    ''' <summary>Errors reported by the work.</summary>
    Public ReadOnly Property MsgNumeroErrori() As Integer
        Get
            Return c_msg.MsgNumeroErrori
        End Get
    End Property

    Protected Overrides Sub OnShown(ByVal e As EventArgs)
        MyBase.OnShown(e)
        If m_fun Is Nothing Then
            Terminata()
            Exit Sub
        End If
        Dim fun As FunzioneAvvio = m_fun
        c_msg.MsgFunzione = Sub(ies As IMsgEsecuzione) fun(ies)
        c_msg.MsgAvvia()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If c_msg.MsgInEsecuzione Then
            e.Cancel = True
            c_msg.MsgInterrompi()
        End If
        MyBase.OnFormClosing(e)
    End Sub

    Private Sub c_bt_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_bt.Click
        If c_msg.MsgInEsecuzione Then
            c_msg.MsgInterrompi()
        Else
            Close()
        End If
    End Sub

    Private Sub c_msg_IsMsgEsecuzioneTerminata(ByVal sender As Object, ByVal e As EventArgs) Handles c_msg.IsMsgEsecuzioneTerminata
        Terminata()
    End Sub

    Private Sub Terminata()
        c_bt.Text = "Chiudi"
        Select Case m_opch
            Case OpzioniChiusura.UsoCodice
                Close()
            Case OpzioniChiusura.SoloME
                If c_msg.MsgNumeroErrori = 0 Then Close()
        End Select
    End Sub

End Class
