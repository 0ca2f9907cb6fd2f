' Resets the protection and debug flags to 0, optionally writes a diroot entry into the
' pipe-separated string comdiroot, and reports whether any setting departs from the plain command
' line.
Imports p_gest.gest
Module Compilare_cond

    Function parametricompilazione(ByRef comprote As Integer, ByRef comdebug As Integer, ByRef comdiroot As String) As Boolean
        comprote = 0
        comdebug = 0
        Dim comdiroot_singolo As String = ""

        If comdiroot_singolo <> "" Then
            Dim pos1 As Integer
            Dim pos2 As Integer
            pos1 = InStr(comdiroot, LCase("|diroot="))
            If pos1 > 0 Then
                pos2 = InStr(pos1 + 1, comdiroot, LCase("|diroot="))
                If pos2 > pos1 Then
                    ' With two markers, the text before the first is kept, the new value follows,
                    ' and the rest resumes just after the second marker's bar, so
                    ' "|diroot=a|diroot=b|" with value n becomes "|diroot=n|diroot=b|".
                    comdiroot = Left$(comdiroot, pos1 - 1) & "|diroot=" & Trim(comdiroot_singolo) & "|" & Right(comdiroot, Len(comdiroot) - pos2)
                Else : pos2 = 0
                End If
            End If
            If pos2 = 0 Then
                If Len(comdiroot) > 0 Then
                    If Right(comdiroot, 1) <> "|" Then comdiroot = comdiroot & "|"
                Else
                    comdiroot = "|"
                End If
                comdiroot = comdiroot & "diroot=" & Trim(comdiroot_singolo) & "|"
            End If
        End If
        ' Command() returns the program's own command-line arguments, so an unchanged comdiroot
        ' with both flags at zero returns False.
        If comprote <> 0 Or comdebug <> 0 Or comdiroot_singolo <> "" Or comdiroot <> Command() Then
            Return True
        Else
            Return False
        End If

    End Function


End Module
