Imports System.IO
Imports System.IO.Compression
Imports System.Net.Mail

''' <summary>
''' Form that writes and sends an e-mail with one attachment, the way the programs ask for
''' support: sender, recipient, subject, attachment and message are shown and each can be locked;
''' a protected text (user, key, product, licence, date) is shown read-only and sent after the
''' message. The attachment, when it exists, can be sent compressed (gzip). Sending runs on a
''' background thread through the SMTP server of EMailSmtpServer ("host" or "host:port", from the
''' user's settings; empty means this machine, port 25).
''' </summary>
Public Class FrmInvioEMailBgt
    Inherits Form

    Private ReadOnly c_nommit As New TextBox()
    Private ReadOnly c_indmit As New TextBox()
    Private ReadOnly c_nomdes As New TextBox()
    Private ReadOnly c_inddes As New TextBox()
    Private ReadOnly c_ogg As New TextBox()
    Private ReadOnly c_all As New TextBox()
    Private ReadOnly c_msg As New TextBox()
    Private ReadOnly c_msgpro As New TextBox()
    Private ReadOnly c_stato As New Label()
    ''' <summary>
    ''' Invia and Annulla are declared WithEvents so that c_invia_Click and c_annulla_Click can
    ''' handle their clicks.
    ''' </summary>
    Private WithEvents c_invia As New Button()
    Private WithEvents c_annulla As New Button()
    ''' <summary>
    ''' Sends one message per run. Its IsBusy flag keeps a second send from starting, makes Annulla
    ''' do nothing, and holds the form open until the send under way has ended.
    ''' </summary>
    Private WithEvents m_bgw As New ComponentModel.BackgroundWorker()

    ''' <summary>
    ''' Read by CreaMessaggio on the UI thread when Invia is clicked, so a change made afterwards
    ''' does not affect the message already handed to the worker.
    ''' </summary>
    Private m_comprimi As Boolean = False
    Private m_server As String = String.Empty
    ''' <summary>
    ''' Read in m_bgw_RunWorkerCompleted only after a send that succeeded.
    ''' </summary>
    Private m_chiudi As Boolean = False

    Public Sub New()
        Text = "Invio e-mail"
        StartPosition = FormStartPosition.CenterParent
        ShowInTaskbar = False
        MinimizeBox = False
        MaximizeBox = False
        FormBorderStyle = FormBorderStyle.FixedDialog
        ClientSize = New Size(520, 470)
        ' Row top shared by AggiungiRiga, which moves it down 28 per row. The first five rows
        ' start at 10, 38, 66, 94 and 122, which leaves y at 150.
        Dim y As Integer = 10
        AggiungiRiga("Mittente", c_nommit, c_indmit, y)
        AggiungiRiga("Destinatario", c_nomdes, c_inddes, y)
        AggiungiRiga("Oggetto", c_ogg, Nothing, y)
        AggiungiRiga("Allegato", c_all, Nothing, y)
        AggiungiRiga("Messaggio", c_msg, Nothing, y)
        c_msg.Multiline = True
        c_msg.ScrollBars = ScrollBars.Vertical
        c_msg.Height = 150
        ' The message box starts at 122 and is 150 tall, but its row moved y by only 28. Adding
        ' 126 brings y to 276, so the protected text starts 4 below the message box.
        y += 126
        AggiungiRiga(String.Empty, c_msgpro, Nothing, y)
        c_msgpro.Multiline = True
        c_msgpro.ReadOnly = True
        c_msgpro.Height = 110
        ' The protected box runs from 276 to 386. The status line and buttons at 432 therefore
        ' stay below it and end at 460, inside the client height of 470.
        c_stato.SetBounds(10, 432, 300, 28)
        c_invia.Text = "Invia"
        c_invia.SetBounds(320, 432, 90, 28)
        c_annulla.Text = "Annulla"
        c_annulla.SetBounds(420, 432, 90, 28)
        Controls.AddRange(New Control() {c_stato, c_invia, c_annulla})
        AcceptButton = c_invia
        CancelButton = c_annulla
    End Sub

    Private Sub AggiungiRiga(ByVal etichetta As String, ByVal t1 As TextBox, ByVal t2 As TextBox, ByRef y As Integer)
        Dim l As New Label()
        l.Text = etichetta
        ' The label sits 3 lower than its text box so that the two texts line up.
        l.SetBounds(10, y + 3, 90, 20)
        Controls.Add(l)
        ' With one box, it spans x 100 to 510. With two, the name takes 100 to 270 and the address
        ' 280 to 510.
        If t2 Is Nothing Then
            t1.SetBounds(100, y, 410, 22)
        Else
            t1.SetBounds(100, y, 170, 22)
            t2.SetBounds(280, y, 230, 22)
            Controls.Add(t2)
        End If
        Controls.Add(t1)
        ' Because y is ByRef, the caller's row counter advances and the next row lands 28 lower.
        y += 28
    End Sub

#Region "Proprietà"

    Public Property EMailNomeMittente() As String
        Get
            Return c_nommit.Text
        End Get
        Set(ByVal value As String)
            c_nommit.Text = value
        End Set
    End Property

    Public Property EMailIndirizzoMittente() As String
        Get
            Return c_indmit.Text
        End Get
        Set(ByVal value As String)
            c_indmit.Text = value
        End Set
    End Property

    Public Property EMailBloccaMittente() As Boolean
        Get
            ' Only the name box is read here. The setter keeps both boxes locked or unlocked
            ' together.
            Return c_nommit.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            c_nommit.ReadOnly = value
            c_indmit.ReadOnly = value
        End Set
    End Property

    Public Property EMailNomeDestinatario() As String
        Get
            Return c_nomdes.Text
        End Get
        Set(ByVal value As String)
            c_nomdes.Text = value
        End Set
    End Property

    Public Property EMailIndirizzoDestinatario() As String
        Get
            Return c_inddes.Text
        End Get
        Set(ByVal value As String)
            c_inddes.Text = value
        End Set
    End Property

    Public Property EMailBloccaDestinatario() As Boolean
        Get
            Return c_nomdes.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            c_nomdes.ReadOnly = value
            c_inddes.ReadOnly = value
        End Set
    End Property

    Public Property EMailOggetto() As String
        Get
            Return c_ogg.Text
        End Get
        Set(ByVal value As String)
            c_ogg.Text = value
        End Set
    End Property

    Public Property EMailBloccaOggetto() As Boolean
        Get
            Return c_ogg.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            c_ogg.ReadOnly = value
        End Set
    End Property

    ''' <summary>Full name of the file to attach; a file that does not exist is not sent.</summary>
    Public Property EMailAllegato() As String
        Get
            Return c_all.Text
        End Get
        Set(ByVal value As String)
            c_all.Text = value
        End Set
    End Property

    Public Property EMailBloccaAllegato() As Boolean
        Get
            Return c_all.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            c_all.ReadOnly = value
        End Set
    End Property

    ''' <summary>Sends the attachment compressed, as name.gz.</summary>
    Public Property EMailComprimiAllegato() As Boolean
        Get
            Return m_comprimi
        End Get
        Set(ByVal value As Boolean)
            m_comprimi = value
        End Set
    End Property

    Public Property EMailMessaggio() As String
        Get
            Return c_msg.Text
        End Get
        Set(ByVal value As String)
            c_msg.Text = value
        End Set
    End Property

    Public Property EMailBloccaMessaggio() As Boolean
        Get
            Return c_msg.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            c_msg.ReadOnly = value
        End Set
    End Property

    ''' <summary>Text shown read-only and sent after the message.</summary>
    Public Property EMailMessaggioProtetto() As String
        Get
            Return c_msgpro.Text
        End Get
        Set(ByVal value As String)
            c_msgpro.Text = value
        End Set
    End Property

    ''' <summary>SMTP server as "host" or "host:port"; empty means localhost, port 25.</summary>
    Public Property EMailSmtpServer() As String
        Get
            Return m_server
        End Get
        Set(ByVal value As String)
            m_server = value
        End Set
    End Property

    ''' <summary>Closes the form once the message has been sent.</summary>
    Public Property EMailChiudiSuInvio() As Boolean
        Get
            Return m_chiudi
        End Get
        Set(ByVal value As Boolean)
            m_chiudi = value
        End Set
    End Property

#End Region

    ''' <summary>Builds the message from the fields: body is message, a blank line, protected text.</summary>
    Private Function CreaMessaggio() As MailMessage
        ' MailAddress throws when an address is empty or badly formed. c_invia_Click catches that
        ' exception and shows it, so nothing is sent. The addresses are trimmed, but the display
        ' names are taken as typed.
        Dim msg As New MailMessage(New MailAddress(c_indmit.Text.Trim(), c_nommit.Text), New MailAddress(c_inddes.Text.Trim(), c_nomdes.Text))
        msg.Subject = c_ogg.Text
        msg.Body = c_msg.Text & Environment.NewLine & Environment.NewLine & c_msgpro.Text
        msg.BodyEncoding = System.Text.Encoding.UTF8
        Dim nf As String = c_all.Text.Trim()
        ' An empty path or a file that cannot be found just leaves the message without an
        ' attachment; neither raises an error.
        If nf <> String.Empty AndAlso File.Exists(nf) Then
            If m_comprimi Then
                ' The compressed bytes stay in memory and the Attachment reads them from this
                ' stream. Disposing the message in m_bgw_DoWork releases the stream along with the
                ' attachment.
                Dim ms As New MemoryStream()
                ' leaveOpen is True, so disposing the GZipStream writes the gzip footer into ms
                ' without closing it.
                Using gz As New GZipStream(ms, CompressionMode.Compress, True)
                    ' FileShare.ReadWrite allows the file to be read even while another program
                    ' holds it open for writing.
                    Using fs As New FileStream(nf, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                        fs.CopyTo(gz)
                    End Using
                End Using
                ' Rewinds the stream after compression; without this the attachment would be read
                ' from the end and arrive empty.
                ms.Position = 0
                msg.Attachments.Add(New Attachment(ms, Path.GetFileName(nf) & ".gz", "application/gzip"))
            Else
                ' Here the file is attached by path, so it is read when the message is sent, on
                ' the worker thread.
                msg.Attachments.Add(New Attachment(nf))
            End If
        End If
        Return msg
    End Function

    ''' <summary>The SMTP client for EMailSmtpServer.</summary>
    Private Function CreaClient() As SmtpClient
        Dim host As String = m_server.Trim()
        Dim porta As Integer = 25
        ' Only the last colon splits off the port. For example, "mail:587" gives host "mail" and
        ' port 587, while "mail" alone keeps port 25.
        Dim i As Integer = host.LastIndexOf(":"c)
        If i > 0 AndAlso Integer.TryParse(host.Substring(i + 1), porta) Then
            host = host.Substring(0, i)
        Else
            ' TryParse sets porta to 0 when it fails, so the default has to be set again here.
            porta = 25
        End If
        ' An empty setting becomes localhost.
        If host = String.Empty Then host = "localhost"
        Return New SmtpClient(host, porta)
    End Function

    Private Sub c_invia_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_invia.Click
        ' Ignores further clicks, or Enter through AcceptButton, while a send is running.
        If m_bgw.IsBusy Then Exit Sub
        Dim msg As MailMessage
        Try
            ' The message is built here on the UI thread because it reads the text boxes, which
            ' the worker thread must not touch.
            msg = CreaMessaggio()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' Invia stays disabled until m_bgw_RunWorkerCompleted turns it back on, whatever the
        ' outcome.
        c_invia.Enabled = False
        c_stato.Text = "Invio in corso..."
        m_bgw.RunWorkerAsync(msg)
    End Sub

    Private Sub m_bgw_DoWork(ByVal sender As Object, ByVal e As ComponentModel.DoWorkEventArgs) Handles m_bgw.DoWork
        ' Runs on a background thread. An exception from Send is caught by the BackgroundWorker
        ' and arrives as e.Error in m_bgw_RunWorkerCompleted. The Using blocks dispose the message
        ' and client either way.
        Using msg As MailMessage = CType(e.Argument, MailMessage)
            Using smtp As SmtpClient = CreaClient()
                smtp.Send(msg)
            End Using
        End Using
    End Sub

    Private Sub m_bgw_RunWorkerCompleted(ByVal sender As Object, ByVal e As ComponentModel.RunWorkerCompletedEventArgs) Handles m_bgw.RunWorkerCompleted
        ' This is raised back on the UI thread, so the controls can be updated here. Invia is
        ' re-enabled before the error check so that a failed send can be tried again.
        c_invia.Enabled = True
        If e.Error IsNot Nothing Then
            c_stato.Text = String.Empty
            MessageBox.Show("Impossibile inviare il messaggio." & Environment.NewLine & e.Error.Message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        c_stato.Text = "Messaggio inviato."
        ' Without EMailChiudiSuInvio the form stays open, showing the sent status.
        If m_chiudi Then
            DialogResult = DialogResult.OK
            Close()
        End If
    End Sub

    Private Sub c_annulla_Click(ByVal sender As Object, ByVal e As EventArgs) Handles c_annulla.Click
        ' Cancelling is ignored during a send. OnFormClosing gives the same protection when the
        ' window is closed in other ways.
        If m_bgw.IsBusy Then Exit Sub
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        ' The form stays open until a send under way has ended.
        If m_bgw.IsBusy Then e.Cancel = True
        MyBase.OnFormClosing(e)
    End Sub

End Class
