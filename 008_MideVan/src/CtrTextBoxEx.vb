Imports System.Windows.Forms

''' <summary>
''' Casella di testo che segnala i tentativi di copia e di incolla (tastiera e menu contestuale)
''' prima di eseguirli: chi gestisce l'evento può bloccare l'operazione predefinita impostando
''' <c>BloccaEvento</c> (CtrGriStringhe copia e incolla così blocchi di celle in formato CSV).
''' </summary>
Public Class CtrTextBoxEx
    Inherits TextBox

    Private Const WM_COPY As Integer = &H301
    Private Const WM_PASTE As Integer = &H302

    ''' <summary>
    ''' Vero mentre viene eseguita una copia o un incolla già segnalati da tastiera.
    ''' </summary>
    Private m_segnalato As Boolean

    Public Event ISCopyAttempted(ByVal sender As Object, ByVal e As ISCopyAttemptedEventArgs)
    Public Event ISPasteAttempted(ByVal sender As Object, ByVal e As ISPasteAttemptedEventArgs)

    Public Class ISCopyAttemptedEventArgs
        Inherits EventArgs
        ''' <summary>Se impostato a True la copia predefinita non viene eseguita.</summary>
        Public Property BloccaEvento As Boolean
    End Class

    Public Class ISPasteAttemptedEventArgs
        Inherits EventArgs
        ''' <summary>Se impostato a True l'incolla predefinito non viene eseguito.</summary>
        Public Property BloccaEvento As Boolean
    End Class

    ''' <summary>Segnala il tentativo di copia; restituisce True se va bloccato.</summary>
    Private Function SegnalaCopia() As Boolean
        Dim e As New ISCopyAttemptedEventArgs()
        RaiseEvent ISCopyAttempted(Me, e)
        Return e.BloccaEvento
    End Function

    ''' <summary>Segnala il tentativo di incolla; restituisce True se va bloccato.</summary>
    Private Function SegnalaIncolla() As Boolean
        Dim e As New ISPasteAttemptedEventArgs()
        RaiseEvent ISPasteAttempted(Me, e)
        Return e.BloccaEvento
    End Function

    ''' <summary>
    ''' I tasti di copia e incolla vengono segnalati qui; se nessuno li blocca la casella esegue
    ''' Copy o Paste, senza segnalare di nuovo il messaggio WM_COPY o WM_PASTE che ne deriva.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        Dim copia As Boolean
        Select Case keyData
            Case Keys.Control Or Keys.C, Keys.Control Or Keys.Insert
                copia = True
                If SegnalaCopia() Then Return True
            Case Keys.Control Or Keys.V, Keys.Shift Or Keys.Insert
                If SegnalaIncolla() Then Return True
            Case Else
                Return MyBase.ProcessCmdKey(msg, keyData)
        End Select
        m_segnalato = True
        Try
            If copia Then
                Copy()
            ElseIf Not [ReadOnly] Then
                Paste()
            End If
        Finally
            m_segnalato = False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Copia e incolla dal menu contestuale arrivano come WM_COPY e WM_PASTE.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message)
        If Not m_segnalato Then
            If m.Msg = WM_COPY AndAlso SegnalaCopia() Then Exit Sub
            If m.Msg = WM_PASTE AndAlso SegnalaIncolla() Then Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub

End Class
