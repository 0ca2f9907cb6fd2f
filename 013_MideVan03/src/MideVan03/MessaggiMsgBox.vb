' Shows IMessaggi messages as Windows Forms message boxes with a single OK button, taking the icon
' from the message type.
Option Explicit On
Option Infer Off

Imports System.Windows.Forms

Namespace MideVan03
Public Class MessaggiMsgBox
    Implements IMessaggi

    Private Function MsgScegliTipo(ByVal tipo As TipoMessaggio) As MessageBoxIcon

        ' Avviso and Esclamazione share the exclamation icon; values outside the listed cases get
        ' no icon.
        Select Case tipo
            Case TipoMessaggio.Nessuno
                Return MessageBoxIcon.None
            Case TipoMessaggio.Informazione
                Return MessageBoxIcon.Information
            Case TipoMessaggio.Esclamazione
                Return MessageBoxIcon.Exclamation
            Case TipoMessaggio.Avviso
                Return MessageBoxIcon.Exclamation
            Case TipoMessaggio.Errore
                Return MessageBoxIcon.Error
            Case Else
                Return MessageBoxIcon.None
        End Select
    End Function

    ''' <summary>
    ''' Being Private, it can be reached only through the IMessaggi interface.
    ''' </summary>
    Private Sub Messaggio(ByVal testo As String, ByVal titolo As String, ByVal tipo As TipoMessaggio) Implements IMessaggi.Messaggio
        MessageBox.Show(testo, titolo, MessageBoxButtons.OK, MsgScegliTipo(tipo))
    End Sub


End Class
End Namespace
