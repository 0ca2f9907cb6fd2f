''' <summary>
''' User control that gathers the details for a product registration request, checks the required
''' ones, builds the request mail and raises ISMailSend when sending reports success.
''' </summary>
Public Class EstCtrRichiediCod
    ''' <summary>
    ''' Raised only from SegnalaMailSend, after InviaEMail returned True, with Me as sender and
    ''' EventArgs.Empty.
    ''' </summary>
    Public Event ISMailSend(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Sub New()
        InitializeComponent()
        ' Runs after InitializeComponent because c_infopriv must already exist to receive the
        ' notice text.
        TestoInformativa()
    End Sub

    ''' <summary>
    ''' Program title inserted into the mail body; until InfoTitolo is set it is Nothing and
    ''' concatenates as an empty gap in the sentence.
    ''' </summary>
    Dim m_titolo As String

    ''' <summary>
    ''' Hidden from the property grid and designer serialization, so the title has to be assigned
    ''' from code before the user presses send.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Property InfoTitolo() As String
        Get
            InfoTitolo = m_titolo
        End Get
        Set(value As String)
            m_titolo = value
        End Set
    End Property

    Private Sub c_invia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_invia.Click
        ' The event fires only when validation passes and the send call returns True; a failure
        ' leaves the form as it is for another attempt.
        If InviaEMail() Then
            SegnalaMailSend()
        End If
    End Sub

    Private Sub TestoInformativa()
        c_infopriv.Text = "Si autorizza il trattamento dei dati per finalità informative ai sensi del D.lgs 196/2003 (Testo Unico sulla Privacy), effettuabile anche con l'ausilio di mezzi elettronici. Il trattamento dei dati, di cui Le garantiamo la massima riservatezza, è effettuato per aggiornarla sulle nostre iniziative ed offerte. I suoi dati non saranno comunicati e diffusi a terzi e per essi Lei potrà richiedere, in qualsiasi momento, la modifica o la cancellazione, comunicandocelo tramite posta, e-mail o altro mezzo valido, come previsto dall 'articolo 13 del D.lgs 196/2003. Potrà, allo stesso modo, comunicarci anche successivamente la volontà di non ricevere eventuali bollettini informativi su prodotti e offerte di Studio Esempio."
    End Sub

    Private Function InviaEMail() As Boolean
        Dim nome As String = c_nome.Text
        Dim cognome As String = c_cognome.Text
        Dim societa As String = c_societa.Text
        Dim telefono As String = c_telefono.Text
        Dim email As String = c_email.Text
        Dim messaggio As String = c_messaggio.Text
        Dim oggetto As String
        Dim testo As String

        ' Each check clears its own error mark first, then stops at the first failing field, so
        ' marks on later fields stay until the user gets that far again. Only Length is tested, so
        ' text of just spaces passes.
        c_errp.SetError(c_nome, "")
        If nome.Length = 0 Then
            c_errp.SetError(c_nome, "Inserire il nome utilizzato per la registrazione del prodotto!")
            Return False
        End If

        c_errp.SetError(c_cognome, "")
        If cognome.Length = 0 Then
            c_errp.SetError(c_cognome, "Inserire il cognome utilizzato per la registrazione del prodotto!")
            Return False
        End If

        c_errp.SetError(c_telefono, "")
        If telefono.Length = 0 Then
            c_errp.SetError(c_telefono, "Inserire il numero di telefono utilizzato per la registrazione del prodotto!")
            Return False
        End If

        c_errp.SetError(c_email, "")
        If email.Length = 0 Then
            c_errp.SetError(c_email, "Inserire l'e-mail utilizzata per la registrazione del prodotto!")
            Return False
        End If

        ' The privacy checkbox is required like the text fields; company and free message are
        ' optional.
        c_errp.SetError(c_infoacc, "")
        If Not c_infoacc.Checked Then
            c_errp.SetError(c_infoacc, "E' necessario accettare l'informativa sulla privacy!")
            Return False
        End If

        oggetto = "Richiesta registrazione prodotto"

        testo = "Spett.le mideVan, " & System.Environment.NewLine
        testo &= "richiedo di riceve la password necessaria per l'utilizzo " & System.Environment.NewLine
        testo &= "della versione gratuita del programma " & m_titolo & ". " & System.Environment.NewLine
        testo &= System.Environment.NewLine
        testo &= "A tal fine invio i miei dati: " & System.Environment.NewLine
        testo &= " - nome: " & nome & " " & System.Environment.NewLine
        testo &= " - cognome: " & cognome & " " & System.Environment.NewLine
        testo &= " - societa: " & societa & " " & System.Environment.NewLine
        testo &= " - num. telefono: " & telefono & " " & System.Environment.NewLine
        testo &= " - e-mail: " & email & " " & System.Environment.NewLine
        testo &= " " & System.Environment.NewLine
        testo &= "Dichiaro di aver letto l'informativa sulla privacy e " & System.Environment.NewLine
        testo &= "di accettare il trattamento dei dati forniti secondo quanto indicato. " & System.Environment.NewLine
        ' The free message follows a blank line and is added only when something was typed.
        If messaggio.Length > 0 Then
            testo &= " " & System.Environment.NewLine
            testo &= messaggio
        End If
        testo &= " " & System.Environment.NewLine
        testo &= "Cordiali saluti, " & System.Environment.NewLine
        testo &= nome & " " & cognome

        ' Sender name is "nome cognome" and the sender address is the typed e-mail; the Boolean
        ' from App.InviaEMailSmtp is returned unchanged and decides whether ISMailSend is raised.
        Return App.InviaEMailSmtp(nome & " " & cognome, email, "Studio Esempio", "info@studio-esempio.example", oggetto, testo)
    End Function

    Private Sub SegnalaMailSend()
        ' With no subscribers the backing delegate is Nothing, so there is nothing to call.
        If ISMailSendEvent Is Nothing Then
            Exit Sub
        End If

        Dim handler As ISMailSendEventHandler
        ' Handlers run one at a time in subscription order; an exception in one propagates and
        ' skips the remaining ones.
        For Each d As System.Delegate In ISMailSendEvent.GetInvocationList()
            handler = CType(d, ISMailSendEventHandler)
            handler.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
End Class
