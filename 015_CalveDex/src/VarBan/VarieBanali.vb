' Reads keyed records from text lines written as "value [identifier i j k]". recordfiledati finds
' the bracketed identifier, returns the text before it as the value and parses the numbers inside
' the brackets as indices. The recordfiledatAssegna_ overloads call it and, on a match, store the
' value as String, Integer or Double in a scalar or at the indexed element of a one-, two- or
' three-dimensional array. recordSeccoDaFile scans a whole file through the String overload and
' keeps the first matching line. Valore_ and sostituisci_stringa are the token and substitution
' helpers used by the parsing, and no state is shared between calls.
Namespace VarBan
Module VarieBanali

    ''' <summary>
    ''' Reads nomfil line by line until the first line whose identifier matches, leaving its value
    ''' in variabile and setting beccato. ritorno becomes 0 only when reading fails, after a message
    ''' box; a file read to the end without a match still gives ritorno 1, with beccato False and
    ''' variabile empty.
    ''' </summary>
    Public Sub recordSeccoDaFile(ByVal nomfil As String, ByRef variabile As String, ByVal identificatore As String _
                    , Optional ByRef beccato As Boolean = False, Optional ByRef ritorno As Integer = 1)

        Dim riga As String = ""
        '
        ritorno = 1
        '
        variabile = ""
        beccato = False
        '
        Try

            Using sr As New System.IO.StreamReader(nomfil)

                Do While Not riga Is Nothing

                    riga = sr.ReadLine()

                    If recordfiledatAssegna_(riga, variabile, identificatore) = 1 Then
                        beccato = True
                        Exit Do
                    End If

                Loop

            End Using

        Catch ex As Exception

            MsgBox("Errore in lettura del file " & nomfil & vbCr & "Messaggio: " & ex.Message, MsgBoxStyle.Exclamation, g_dp.TitoloProg)

            ritorno = 0

        End Try

    End Sub
    ''' <summary>
    ''' In the String scalar overload, on a match variabile takes the value text as it is; indici
    ''' has one slot, so any indices are parsed and then dropped. The function returns 1 on a match
    ''' and 0 otherwise, leaving variabile unchanged.
    ''' </summary>
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile As String, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(0) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile = dato
            recordfiledatAssegna_ = 1

        End If

    End Function
    ''' <summary>
    ''' This and the other rank-one overloads store at the first index on the line, so "7 [nome 3]"
    ''' writes element 3; the array must already be large enough or the assignment throws.
    ''' </summary>
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile() As String, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(0) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile(indici(0)) = dato
            recordfiledatAssegna_ = 1

        End If

    End Function
    ''' <summary>
    ''' In rank two, "7 [nome 1 2]" writes variabile(1, 2); an index missing from the line stays 0.
    ''' </summary>
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,) As String, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(1) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile(indici(0), indici(1)) = dato
            recordfiledatAssegna_ = 1

        End If

    End Function


    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,,) As String, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(2) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
       
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile(indici(0), indici(1), indici(2)) = dato
            recordfiledatAssegna_ = 1

        End If

    End Function



    ''' <summary>
    ''' CInt rounds halves to the nearest even integer, so "2.5" gives 2; value text that does not
    ''' convert throws, and the exception reaches the caller.
    ''' </summary>
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile As Integer, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(0) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile = CInt(dato)
            recordfiledatAssegna_ = 1

        End If

    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile() As Integer, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(0) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile(indici(0)) = CInt(dato)
            recordfiledatAssegna_ = 1

        End If

    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,) As Integer, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(1) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile(indici(0), indici(1)) = CInt(dato)
            recordfiledatAssegna_ = 1

        End If

    End Function

    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,,) As Integer, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(2) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile(indici(0), indici(1), indici(2)) = CInt(dato)
            recordfiledatAssegna_ = 1

        End If

    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile As Double, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(0) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile = CDbl(dato)
            recordfiledatAssegna_ = 1

        End If

    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile() As Double, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(0) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile(indici(0)) = CDbl(dato)
            recordfiledatAssegna_ = 1

        End If

    End Function
    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,) As Double, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(1) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile(indici(0), indici(1)) = CDbl(dato)
            recordfiledatAssegna_ = 1

        End If

    End Function

    Public Function recordfiledatAssegna_(ByVal riga As String, ByRef variabile(,,) As Double, ByVal identificatore As String) As Integer

        Dim dato As String
        '
        Dim indici(2) As Integer
        '
        dato = ""
        '
        recordfiledatAssegna_ = 0
        
        If recordfiledati(riga, identificatore, dato, indici) = 1 Then

            variabile(indici(0), indici(1), indici(2)) = CDbl(dato)
            recordfiledatAssegna_ = 1

        End If

    End Function


    ''' <summary>
    ''' Returns 1 when riga holds "[ident" followed by a space or "]" and a later closing "]".
    ''' Matching ignores case, but dato keeps the original case, and only the first occurrence of
    ''' "[ident" is examined. With ident "lung", "3.5 [Lung 2 4]" gives dato "3.5" and indici {2,
    ''' 4}, while "[lunghezza" does not match because the next character is "h".
    ''' </summary>
    Public Function recordfiledati(ByVal riga As String, ByVal ident As String, ByRef dato As String, ByVal indici() As Integer) As Integer


        Dim i, p As Integer
        Dim rp As String
        '
        Dim r As String
        '
        recordfiledati = 0
        '
        ident = "[" & LCase(ident)

        r = Trim(LCase(riga))
        p = InStr(1, r, ident)


        rp = Mid(r, p + Len(ident), 1)
        If p < 1 Or (rp <> " " And rp <> "]") Then Exit Function

        ' dato is set before the closing bracket is checked, so on a 0 return it may already hold
        ' text; the overloads ignore it in that case.
        dato = Trim(Left(Trim(riga), p - 1))

        ' Keeps what follows "[ident": for "3.5 [lung 2 4]" (14 characters, p = 5, ident length 5)
        ' these are the last 5 characters, " 2 4]".
        r = Right(r, Len(r) - p - Len(ident) + 1)
        p = InStr(1, r, "]")
        If p < 1 Then Exit Function

        recordfiledati = 1
        '
        r = Trim(Left(r, p - 1))
        '
        For i = 0 To Math.Min(10, UBound(indici))
            ' Indices are read one token at a time until the text runs out or every slot of indici
            ' is filled, never more than 11. Val takes the leading number of each token, so a
            ' non-numeric token gives 0.
            If Len(r) <= 0 Then Exit For

            indici(i) = CInt(Val(Valore_(r)))
            r = Trim((r))

        Next i
        '

    End Function


    ''' <summary>
    ''' Removes the first token from str1 and returns it, leaving the rest trimmed in str1: "2 4"
    ''' returns "2" and leaves "4". Without a separator, the whole text is returned and str1 becomes
    ''' empty. Tabs are turned into spaces first, so tab-separated indices split as well.
    ''' </summary>
    Public Function Valore_(ByRef str1 As String, Optional ByVal carsep As String = " ") As String

        Dim p As Integer
        Dim val1 As String

        Call sostituisci_stringa(str1, Chr(9), " ")

        str1 = Trim(str1)
        p = InStr(str1, carsep)

        If p > 0 Then
            val1 = Trim(Left(str1, p - 1))
            str1 = Trim(Right(str1, str1.Length - p))
        Else
            val1 = Trim(str1)
            str1 = ""
        End If

        Valore_ = val1

    End Function
    ''' <summary>
    ''' Replaces str2 with str3 in str1 at most 256 times. pun1 and pun2 end up at the first and
    ''' last character of the last inserted text, or at 0 when nothing was found.
    ''' </summary>
    Public Sub sostituisci_stringa(ByRef str1 As String, ByVal str2 As String, ByVal str3 As String _
                    , Optional ByRef pun1 As Integer = 0, Optional ByRef pun2 As Integer = 0 _
                    , Optional ByVal minuscolo As Integer = 0, Optional ByVal ricursivo As Integer = 0)

        '  minuscolo    =0      case sensitive  <>0      non case sensitive
        '  ricursivo    =0      la ricerca riprende dopo il punto in cui ho sostituito
        '               =1      la ricerca riparte dall'inizio della stringa
        '               altro   una sola sostituzione

        '

        Dim p As Integer
        Dim c As Integer
        Dim nc As Integer

        If minuscolo = 0 Then
            p = InStr(1, str1, str2)
        Else
            p = InStr(1, LCase(str1), LCase(str2))
        End If

        pun1 = 0
        pun2 = 0

        c = 0
        Do While p > 0 And c < 256
            c = c + 1
            pun2 = p + Len(str3) - 1
            str1 = Left(str1, p - 1) & str3 & Right(str1, Len(str1) - p - Len(str2) + 1)
            pun1 = p

            If ricursivo = 1 Then
                nc = 1
            ElseIf ricursivo <> 0 Then
                Exit Do
            Else
                ' In the default mode the search resumes after the inserted text, so a str3
                ' containing str2 is not replaced again. Mode 1 restarts from the beginning, where
                ' the 256 cap stops endless substitution.
                nc = pun2 + 1
            End If

            If minuscolo = 0 Then
                p = InStr(nc, str1, str2)
            Else
                p = InStr(nc, LCase(str1), LCase(str2))
            End If

        Loop


    End Sub


End Module
End Namespace
