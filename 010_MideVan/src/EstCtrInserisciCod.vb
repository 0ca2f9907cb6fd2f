' Collects a name, surname, e-mail and activation code, checks them with EstWinRegistry against
' the product title and code held in InfoTitolo and InfoCodice, and on success stores them and
' raises ISCodRegistered. Both properties feed verification and storage, so they should be set
' before the button is clicked.
Imports System.Windows.Forms
Public Class EstCtrInserisciCod

    Public Event ISCodRegistered(ByVal sender As Object, ByVal e As System.EventArgs)

    Private m_titolo As String
    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so this and InfoCodice must
    ''' be assigned in code at runtime.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoTitolo() As String
        Get
            Return m_titolo
        End Get
        Set(ByVal value As String)
            m_titolo = value
        End Set
    End Property
    Private m_cod As String
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property InfoCodice() As String
        Get
            Return m_cod
        End Get
        Set(ByVal value As String)
            m_cod = value
        End Set
    End Property

    Private Sub c_attiva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles c_attiva.Click
        If AttivaProdotto() Then
            SegnalaCodRegistered()
        End If
    End Sub

    ''' <summary>
    ''' Fields are checked in order and the first empty one stops the check; each marker is cleared
    ''' just before its own test, so fields after an empty one keep any earlier marker.
    ''' </summary>
    Private Function AttivaProdotto() As Boolean
        Dim nome As String = c_nome.Text
        Dim cognome As String = c_cognome.Text
        Dim email As String = c_email.Text
        Dim s64 As String = c_s64.Text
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
        c_errp.SetError(c_email, "")
        If email.Length = 0 Then
            c_errp.SetError(c_email, "Inserire l'e-mail utilizzata per la registrazione del prodotto!")
            Return False
        End If
        c_errp.SetError(c_s64, "")
        If s64.Length = 0 Then
            c_errp.SetError(c_s64, "Inserire il codice di attivazione necessario per la registrazione del prodotto!")
            Return False
        End If
        ' On a failed check nothing is written; the message box uses the product title as caption.
        If Not (EstWinRegistry.VerificaCodice(s64, nome, cognome, email, m_titolo, m_cod)) Then
            MessageBox.Show("Dati non corretti", m_titolo, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End If
        ' Storage happens only after verification succeeds; the True result is what lets the click
        ' handler raise ISCodRegistered.
        EstWinRegistry.ScriviRegistro(nome, cognome, email, m_titolo, m_cod, New AppMsgMessageBox)
        Return True
    End Function

    Private Sub SegnalaCodRegistered()
        ' With no subscribers the backing delegate is Nothing, so returning here avoids invoking a
        ' null delegate.
        If ISCodRegisteredEvent Is Nothing Then Exit Sub
        Dim singleCast As ISCodRegisteredEventHandler
        ' Handlers run one by one in subscription order, and an exception in one stops the later
        ' ones.
        For Each singleCast In ISCodRegisteredEvent.GetInvocationList
            singleCast(Me, EventArgs.Empty)
        Next
    End Sub
End Class
