' Provides a form for requesting the full-version password: it reads name, surname, company,
' e-mail and hardware key ID, checks them, builds a plain-text request and sends it by SMTP. A
' click on c_invia runs InviaEMail, and only a True result leads to SegnalaMailSend, which raises
' ISMailSend. The host sets InfoTitolo beforehand, because that title is read only when the
' message body is built.
Imports System.Net.Mail
Public Class EstCtrRichiediPwd

#Region "Variabili locali per parametro"
    ' informazioni danei parametri
    Private m_titolo As String
#End Region

#Region "Eventi da notificare"
    ''' <summary>
    ''' Viene generato quando si invia uan e-mail correttamente
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event ISMailSend(ByVal sender As Object, ByVal e As EventArgs)
#End Region

#Region "Proprieta e metodi"
    ''' <summary>
    ''' Titolo dell'applicazione
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
<System.ComponentModel.Browsable(False)> Public Property InfoTitolo() As String
        Get
            InfoTitolo = m_titolo
        End Get
        Set(ByVal value As String)
            m_titolo = value
        End Set
    End Property
#End Region

#Region "Gestione Eventi"
    Private Sub c_invia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_invia.Click
        ' The event is skipped both when a field is empty and when the send returns False, so
        ' subscribers learn only of successful sends.
        If InviaEMail() Then SegnalaMailSend()
    End Sub
#End Region

#Region "Invio e-mail"
    ''' <summary>
    ''' Invio dell'e-mail con le infoemrazioni per la richiesta
    ''' </summary>
    ''' <returns>true inviata, false errore o non inviabile</returns>
    ''' <remarks></remarks>
    Private Function InviaEMail() As Boolean
        Dim nome, cognome, societa, email, idchiave As String, soggetto As String
        Dim corpo As String
        nome = c_nome.Text
        cognome = c_cognome.Text
        societa = c_societa.Text
        email = c_email.Text
        idchiave = c_idchiave.Text
        ' Each error marker is cleared just before its own check, and checking stops at the first
        ' empty field, so only the fields up to that one are refreshed on a click.
        c_errp.SetError(c_nome, "")
        ' Only a zero length fails here and in the checks below, so a value made only of spaces
        ' passes.
        If nome.Length = 0 Then
            c_errp.SetError(c_nome, "Inserire un nome per la richiesta!")
            Return False
        End If
        c_errp.SetError(c_cognome, "")
        If cognome.Length = 0 Then
            c_errp.SetError(c_cognome, "Inserire un cognome per la richiesta!")
            Return False
        End If
        c_errp.SetError(c_societa, "")
        If societa.Length = 0 Then
            c_errp.SetError(c_societa, "Inserire un nome di societa per la richiesta!")
            Return False
        End If
        c_errp.SetError(c_email, "")
        ' Only emptiness is tested here; the address format is not checked.
        If email.Length = 0 Then
            c_errp.SetError(c_email, "Inserire un indirizzo e-mail valido!")
            Return False
        End If
        c_errp.SetError(c_idchiave, "")
        If idchiave.Length = 0 Then
            c_errp.SetError(c_idchiave, "Inserire il codice ID della chiave su cui attivare il prodotto!")
            Return False
        End If
        ' creazione della soggetto
        soggetto = "Richiesta registrazione prodotto"
        ' creazione del corpo dell'e-mail
        corpo = "Spett.le mideVan, " & Environment.NewLine
        corpo &= "richiedo di riceve la password necessaria per l'utilizzo " & Environment.NewLine
        ' If InfoTitolo was never set, VB concatenation treats Nothing as empty text, so the
        ' program name is simply left blank.
        corpo &= "della versione completa del programma " & m_titolo & ". " & Environment.NewLine
        corpo &= Environment.NewLine
        corpo &= "A tal fine invio i miei dati: " & Environment.NewLine
        corpo &= " - nome: " & nome & " " & Environment.NewLine
        corpo &= " - cognome: " & cognome & " " & Environment.NewLine
        corpo &= " - societa: " & societa & " " & Environment.NewLine
        corpo &= " - e-mail: " & email & " " & Environment.NewLine
        corpo &= " - chiave hardware: " & idchiave & " " & Environment.NewLine
        corpo &= " " & Environment.NewLine ' Linea bianca
        corpo &= "Cordiali saluti, " & Environment.NewLine
        corpo &= nome & " " & cognome
        ' invio della e-mail
        Return App.InviaEMailSmtp(nome & " " & cognome, email, "Fornitore Software", "info@fornitore.example", soggetto, corpo)
    End Function
    ''' <summary>
    ''' invio dell'evento di avvenuto invio e-mail
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SegnalaMailSend()
        ' With no subscribers the event field is Nothing, so the method returns without doing
        ' anything.
        If ISMailSendEvent Is Nothing Then Exit Sub
        Dim delegato As ISMailSendEventHandler
        ' Handlers are invoked one by one in list order, and an exception thrown by one stops the
        ' handlers after it.
        For Each delegato In ISMailSendEvent.GetInvocationList
            delegato.Invoke(Me, EventArgs.Empty)
        Next
    End Sub
#End Region

End Class
