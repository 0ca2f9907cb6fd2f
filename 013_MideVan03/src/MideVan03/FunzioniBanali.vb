' Parses and builds the plain-text records the program keeps: "|name=value|" info strings, "value
' [descr]" data lines and "title value" lines of Prinera.ini. SalvaDatoFile writes the data lines
' that VersioneFileDati and RecordFileDati read, and RecordFileDati splits the numbers inside the
' bracket with EstraiValore. The functions share no state; they hand results back through ByRef
' arguments and report success with a Boolean.
Option Explicit On
Option Infer Off

Namespace MideVan03
Public Module FunzioniBanali

    ''' <summary>
    ''' Gives the text and the name a leading "|" and gives the name a trailing separator, then
    ''' finds that name ignoring case and returns in stringa the text up to the next "|". For testo
    ''' "a=1|b=2|" and nomvar "b", "|b=" is found at 4, so stringa is "2". A name that is found
    ''' returns True even when stringa stays empty, as with an empty value or no closing "|".
    ''' </summary>
    Public Function EstraiStringaDaTesto(ByVal testo As String, ByVal nomvar As String,
                             ByRef stringa As String,
                             Optional ByVal segnouguale As String = "=") As Boolean
        stringa = String.Empty
        nomvar = nomvar.Trim
        If nomvar = String.Empty Then Return False
        If nomvar.Chars(0) <> "|"c Then
            nomvar = "|" & nomvar
        End If
        If Not nomvar.EndsWith(segnouguale) Then
            nomvar = nomvar & segnouguale
        End If
        testo = testo.Trim
        If testo = String.Empty Then Return False
        If testo.Chars(0) <> "|"c Then
            testo = "|" & testo
        End If
        Dim pos As Integer
        pos = testo.ToLower.IndexOf(nomvar.ToLower)
        If pos > -1 Then
            pos = pos + nomvar.Length
            Dim fine As Integer
            fine = testo.IndexOf("|", pos)
            If fine > pos Then
                stringa = testo.Substring(pos, fine - pos)
            End If
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Changes info in place through ByRef and also returns it. For info "|a|" and testo "x", dove
    ''' 1 gives "|a|x|" and any other dove gives "|x|a|"; an empty info gives "|x|". An empty testo,
    ''' after its outer "|" are cut, leaves info as it was apart from the removed quotes.
    ''' </summary>
    Public Function AggiungiInfo(ByRef info As String, ByVal testo As String, Optional ByVal dove As Integer = 1, Optional ByVal apici As Integer = 0) As String
        'info è la stringa con le varie info separate da | 
        'testo è il testo da aggiungere
        'dove=1 lo aggiunge in dopo, altrimenti lo aggiunge in testa
        'apici=1 mette il risultato tra doppi apici - in ogni caso toglie gli eventuali doppi apici sulla stringa di partenza
        If testo.StartsWith("|") Then
            testo = testo.Substring(1, testo.Length - 1)
        End If
        If testo.EndsWith("|") Then
            testo = testo.Substring(0, testo.Length - 1)
        End If
        If info.StartsWith("""") Then
            info = info.Substring(1, info.Length - 1)
        End If
        If info.EndsWith("""") Then
            info = info.Substring(0, info.Length - 1)
        End If
        If testo.Length > 0 Then
            If info.Length = 0 Then
                info = "|"
            End If
            If dove = 1 Then
                If Not info.EndsWith("|") Then
                    info = info & "|"
                End If
                info = info & testo & "|"
            Else
                If Not info.StartsWith("|") Then
                    info = "|" & info
                End If
                info = "|" & testo & info
            End If

        End If
        If apici = 1 And info.Length > 0 Then
            info = """" & info & """"
        End If
        Return info
    End Function



    ''' <summary>
    ''' Cerca nel file Prinera.ini una riga del tipo <paramref name="titolo"/>  un <paramref name="associato"/> 
    ''' </summary>
    ''' <param name="dirimp">Directory root program. Di seguito viene cercato Prinera.ini</param>
    ''' <param name="titolo">Titolo. Viene cercata una riga del tipo <paramref name="titolo"/>  un <paramref name="associato"/>  </param>
    ''' <param name="associato">String nella quale deve essere inserito un eventuale valore associato al titolo</param>
    ''' <returns>True se tutto ok. False se non trovato</returns>
    Public Function LegPrineraIni(dirimp As String, titolo As String, ByRef associato As String) As Boolean

        Dim i, ii, iii, ie As Integer
        Dim fin As Integer
        Dim riga, dato As String

        Dim sr As System.IO.StreamReader = Nothing

        Try
            sr = System.IO.File.OpenText(dirimp & System.IO.Path.DirectorySeparatorChar & "prinera.ini")

            ' lettura degli header
            While Not sr.EndOfStream
                ' The appended "|" makes sure every line has a terminator, so any text after a "|"
                ' in the file is ignored.
                riga = Trim(sr.ReadLine) & "|"
                If Len(riga) > 1 Then
                    ie = InStr(riga, "|")
                    ii = 0 : iii = 0
                    ' Before the "|", ii becomes the index of the first space or tab (the end of
                    ' the title), iii the 1-based position of the first non-blank after it and fin
                    ' that of the last non-blank, so blanks inside the value are kept. For
                    ' "acrobat.exe   C:\a b.exe", ii is 11 and the value is "C:\a b.exe".
                    For i = 0 To ie - 2
                        If Asc(riga.Chars(i)) = 9 Or Asc(riga.Chars(i)) = 32 Then
                            If ii = 0 Then ii = i
                        ElseIf ii <> 0 And iii = 0 Then
                            iii = i + 1 : fin = iii
                        ElseIf iii <> 0 Then
                            fin = i + 1
                        End If
                    Next i
                    If riga.Trim <> "" And iii > 0 Then
                        dato = riga.Substring(iii - 1, fin - iii + 1).Trim
                    Else
                        dato = String.Empty
                    End If
                    ' The title must equal the text before the first blank, case included; a line
                    ' with no blank gives an empty title.
                    If titolo = riga.Substring(0, ii) Then
                        associato = dato
                        sr.Close()
                        Return True
                    End If
                End If
            End While

            sr.Close()
            Return False

        Catch ex As Exception
            If sr IsNot Nothing Then sr.Close()
            Return False
        End Try

    End Function

    'Routine che verifica la presenza di una versione del file dei dati
    '------------------------------------------------------------------
    '     - "progr" conterrà il nome e/o descrizione del programma
    '     - "vers" conterrà la versione del programma
    '
    Public Function VersioneFileDati(ByVal riga As String, ByRef progr As String, ByRef vers As String) As Boolean
        Dim ii, iii As Integer

        'cerca il carattere [ di inizio descr. versione 
        riga = riga.Trim()
        ' progr gets the trimmed text before the last "-" ahead of "[", or "" if there is none,
        ' and vers gets the text between the first "=" and the last "]" of the bracket, so "Prog -
        ' v [vers=1.2]" gives "Prog" and "1.2". vers may already be overwritten when False is
        ' returned.
        ii = riga.IndexOf("[")
        If ii >= 0 Then
            progr = riga.Substring(0, ii)
            iii = riga.LastIndexOf("-", ii)
            If iii > 0 Then
                progr = riga.Substring(0, iii)
                progr = progr.Trim
            Else
                progr = ""
            End If
            'cerca il carattere ] di fine descr. versione 
            iii = riga.LastIndexOf("]")
            If (iii - ii) > 0 Then
                vers = riga.Substring(ii, iii - ii + 1)
                ii = vers.IndexOf("=")
                iii = vers.LastIndexOf("]")
                If (iii - ii) > 1 Then
                    vers = vers.Substring(ii + 1, iii - ii - 1)
                    Return True
                Else
                    Return False
                End If
            Else
                Return False
            End If
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' A space or "]" must follow "[ident" right away, so a longer name with the same prefix is not
    ''' taken. dato gets the original-case text before the bracket, and up to 11 blank-separated
    ''' integers inside it go to indici, which must have room for them; tokens that are not integers
    ''' make Integer.Parse throw. For "12.5   [quota 3 4]" and "quota", dato is "12.5", indici(0) is
    ''' 3 and indici(1) is 4.
    ''' </summary>
    Public Function RecordFileDati(ByVal riga As String, ByVal ident As String, ByRef dato As String, ByVal indici() As Integer) As Boolean
        Dim i As Integer
        Dim ii As Integer
        Dim s As String
        Dim stringa As String
        Dim t As String

        stringa = riga.Trim.ToLower
        ident = "[" & ident.ToLower

        ii = stringa.IndexOf(ident)
        If ii < 0 Then
            Return False
        Else
            'Il simbolo successivo a [identificativo] deve essere ] oppure un carattere di spazio
            t = stringa.Chars(ii + ident.Length)
            If t <> " " And t <> "]" Then
                Return False
            End If
        End If

        dato = riga.Trim.Substring(0, ii).Trim

        s = stringa.Substring(ii + ident.Length, stringa.Length - ii - ident.Length)
        ii = s.IndexOf("]")
        If ii < 0 Then
            Return False
        Else
            s = s.Substring(0, ii).Trim
            For i = 0 To 10
                If s.Length > 0 Then
                    indici(i) = Integer.Parse(EstraiValore(s))
                    s = s.Trim
                Else
                    Exit For
                End If
            Next i
            Return True
        End If
    End Function

    ''' <summary>
    ''' Pads dato so the bracket starts at column 40, or after a single space when dato has 39 or
    ''' more characters; "12.5" gets 36 spaces.
    ''' </summary>
    Public Function SalvaDatoFile(ByVal dato As String, ByVal descr As String) As String
        Dim l As Integer
        l = Math.Max(dato.Length + 1, 40)
        Return dato & New String(" "c, l - dato.Length) & "[" & descr.Trim & "]"
    End Function

    ''' <summary>
    ''' Cuts the first space- or tab-delimited token from s and leaves the rest from the delimiter
    ''' on, so RecordFileDati trims between calls. "  7 8" returns "7" and leaves " 8"; a token that
    ''' reaches the end empties s, and a blank s yields "".
    ''' </summary>
    Public Function EstraiValore(ByRef s As String) As String
        Dim i As Integer, j As Integer, k As Integer, v As String, a As Integer
        k = 0
        For i = 0 To s.Length - 1
            If s.Chars(i) <> " "c And s.Chars(i) <> Chr(9) Then
                j = i : k = 1 : Exit For
            End If
        Next i
        If k = 1 Then
            For i = j To s.Length - 1
                If s.Chars(i) = " "c Or s.Chars(i) = Chr(9) Then
                    a = i : Exit For
                End If
            Next
            ' With no delimiter after the token the loop ends with i equal to s.Length, which
            ' marks the token as running to the end.
            If i > s.Length - 1 Then
                a = s.Length
            End If
        End If
        If a >= j And a > -1 And j > -1 And a <= s.Length - 1 Then
            v = s.Substring(j, a - j)
            s = s.Substring(a, s.Length - a)
        Else
            If a > s.Length - 1 Then
                v = s.Substring(j, s.Length - j)
                s = ""
            Else
                v = ""
            End If
        End If
        Return v
    End Function


End Module
End Namespace
