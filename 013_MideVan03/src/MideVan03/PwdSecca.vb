' Enables a module by checking password.txt in the given root directory against a key chosen from
' the running executable's file name. PasswordDaModulo supplies the key, and LetturaPasswordSecca
' scans the file and reports the result through the IMessaggi object.
Option Explicit On
Option Infer Off

Namespace MideVan03
<CLSCompliant(True)> _
Public Module PwdSecca

    Public Function LetturaPasswordSecca(ByVal messaggi As IMessaggi, ByVal titoloprog As String, ByVal diroot As String) As Boolean
        Dim file As String
        ' With no key for this executable the check fails at once, before the file is opened.
        Dim chiaveDaCercare As String = PasswordDaModulo()
        If String.IsNullOrEmpty(chiaveDaCercare) Then
            messaggi.Messaggio("Metodo di protezione non corretto per il modulo in esecuzione.", titoloprog, TipoMessaggio.Errore)
            Return False
        End If

        file = diroot & System.IO.Path.DirectorySeparatorChar & "password.txt"

        Dim sr As System.IO.StreamReader = Nothing
        Dim trovato As Integer

        Try
            sr = System.IO.File.OpenText(file)
        Catch ex As Exception
            ' The message object may be Nothing here and below, in which case the outcome is
            ' reported only by the return value.
            If messaggi IsNot Nothing Then
                messaggi.Messaggio("File ""password.txt"" non trovato.", titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End Try

        ' Each line is trimmed. Lines under 17 characters are skipped, and longer ones are cut to
        ' their first 17 characters and compared with the key, case-sensitively. The loop stops at
        ' the first match, so trovato is 1 afterwards only if a line matched.
        trovato = 0
        While Not sr.EndOfStream
            Dim riga As String = sr.ReadLine
            riga = riga.Trim
            trovato = 1
            If riga.Length < 17 Then
                trovato = 0
            ElseIf trovato = 1 Then
                If riga.Length > 17 Then
                    riga = riga.Substring(0, 17)
                End If
                If String.Compare(chiaveDaCercare, riga, False) <> 0 Then
                    trovato = 0
                End If
                If trovato = 1 Then Exit While
            End If
        End While

        sr.Close()
        If trovato = 0 Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio("Password non trovata.", titoloprog, TipoMessaggio.Esclamazione)
            End If
            Return False
        Else
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(String.Format("Trovata password - il modulo {0} è abilitato.", titoloprog), titoloprog, TipoMessaggio.Informazione)
            End If
            Return True
        End If
    End Function

    Private Function PasswordDaModulo() As String
        Dim currentAssembly As System.Reflection.Assembly = Nothing
        Dim currentName As System.Reflection.AssemblyName = Nothing

        Dim fileName As String = String.Empty

        Try
            ' Any failure while reading the entry assembly's location, such as there being no
            ' entry assembly, returns Nothing.
            currentAssembly = System.Reflection.Assembly.GetEntryAssembly()
            currentName = currentAssembly.GetName()

            fileName = currentName.CodeBase
            'codebase è qualcosa del tipo file:///C:/App/IS_Mensola01.exe
            fileName = System.IO.Path.GetFileName(fileName)

        Catch ex As Exception
            Return Nothing

        End Try

        If String.IsNullOrEmpty(fileName) Then
            Return Nothing
        End If

        ' File names are compared ignoring case. Each of the three known executables gets its own
        ' key, and any other name gets Nothing.
        If (String.Compare(fileName, "IS_Mensola.exe", True) = 0) Then
            Return "<CHIAVE_MODULO_MENSOLA>"
        End If

        If (String.Compare(fileName, "DorriLin.exe", True) = 0) Then
            Return "<CHIAVE_MODULO_IPERFOND>"
        End If

        If (String.Compare(fileName, "IS_MicroPali.exe", True) = 0) Then
            Return "<CHIAVE_MODULO_MICROPALI>"
        End If

        Return Nothing

    End Function

End Module
End Namespace
