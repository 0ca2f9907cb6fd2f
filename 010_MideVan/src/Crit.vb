' Stand-in for the cipher of the registration codes (Crit), which is not in the tree. It encodes
' and decodes nothing: every call refuses, so a stored or typed registration code is never
' accepted here and the Crittografia protection level keeps the program in demo mode (its callers
' in EstWinRegistry treat the refusal as a code that cannot be read).
Friend Module Crit

    Public Function CodificaStringa(ByVal s As String, ByVal ch As String) As String
        Throw New NotSupportedException("Codifica dei codici di registrazione non disponibile.")
    End Function

    Public Function DecodificaStringa(ByVal s64 As String, ByVal ch As String) As String
        Throw New NotSupportedException("Decodifica dei codici di registrazione non disponibile.")
    End Function

End Module
