''' <summary>
''' Registry helpers for module registrations. Each registration sits in a subkey of
''' HKLM\SOFTWARE\mideVan\Moduli named "DatoN", holding one encoded value "Codice".
''' </summary>
Public Module EstWinRegistry
    '-------------------------------------------------------------------------------
    ' Leggi la chiave di registro HKEY_LOCAL_MACHINE\SOFTWARE\mideVan\Moduli
    ' NB. La chiave viene cercata elencando il contenuto delle chiavi e verificando il titolo del programma e il codice.
    ' titprg = titolo del programma
    ' dmod = restituzione dei dati anagrafici
    '-------------------------------------------------------------------------------
    Public Sub LeggiRegistro(titprg As String, cod As String, messaggi As IMsgAscoltatore, dmod As DatiModulo)

        ' The c-prefixed locals receive the decoded fields of each candidate subkey in turn; after
        ' a match they hold that registration, which the messages below reuse.
        Dim cnome As String = String.Empty
        Dim ccognome As String = String.Empty
        Dim cemail As String = String.Empty
        Dim ctit As String = String.Empty
        Dim ccod As String = String.Empty

        Dim rbase As Microsoft.Win32.RegistryKey = Nothing
        Dim rois As Microsoft.Win32.RegistryKey = Nothing
        Dim rmod As Microsoft.Win32.RegistryKey = Nothing

        ' Keys are opened read-only. Each missing level of SOFTWARE\mideVan\Moduli sets Ritorno to
        ' 1, reports an error and closes the keys already opened before leaving.
        rbase = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE")
        If (rbase Is Nothing) Then
            dmod.ImpostaRitorno(1)
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Chiave di registro non trovata", titprg, Msg.TipoMessaggio.Errore)
            End If
            Exit Sub
        End If

        rois = rbase.OpenSubKey("mideVan")
        If (rois Is Nothing) Then
            dmod.ImpostaRitorno(1)
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Chiave di registro non trovata", titprg, Msg.TipoMessaggio.Errore)
            End If
            rbase.Close()
            Exit Sub
        End If

        rmod = rois.OpenSubKey("Moduli")
        If (rmod Is Nothing) Then
            dmod.ImpostaRitorno(1)
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Chiave di registro non trovata", titprg, Msg.TipoMessaggio.Errore)
            End If
            rois.Close()
            rbase.Close()
            Exit Sub
        End If
        ' Ritorno 2 means the key tree exists but no subkey has matched yet. It becomes 0 only
        ' when a subkey decodes to the same program title and code, so a caller can tell a missing
        ' tree (1) from an unregistered module (2).
        dmod.ImpostaRitorno(2)
        For Each scn As String In rmod.GetSubKeyNames()
            ' Subkeys that are not DatoN or fail to decode are skipped. The first match in
            ' GetSubKeyNames order fills dmod, and only title and code are compared, so name and
            ' email come from the stored entry.
            If (EstraiDatiDaChiave(rmod, scn, cnome, ccognome, cemail, ctit, ccod)) Then
                If titprg = ctit And ccod = cod Then
                    dmod.ImpostaNome(cnome)
                    dmod.ImpostaCognome(ccognome)
                    dmod.ImpostaEMail(cemail)
                    dmod.ImpostaTitoloProg(ctit)
                    dmod.ImpostaCodice(ccod)
                    dmod.ImpostaRitorno(0)
                    Exit For
                End If
            End If
        Next

        ' The keys are closed innermost first, and before any message is sent, so the listener
        ' runs with no registry handles held.
        rmod.Close()
        rois.Close()
        rbase.Close()

        If (dmod.Ritorno = 0) Then
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Chiave modulo trovata (" & ctit & ", " & ccod & ")", titprg, Msg.TipoMessaggio.Informazione)
                messaggi.Messaggio("Modulo registrato a: " & cnome & " " & ccognome & ", " & cemail, titprg, Msg.TipoMessaggio.Informazione)
            End If
        Else
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Modulo non registrato", titprg, Msg.TipoMessaggio.Errore)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Write access to HKLM is needed. If SOFTWARE cannot be opened writable, this returns False.
    ''' Missing mideVan and Moduli keys are created.
    ''' </summary>
    Public Function ScriviRegistro(nome As String, cognome As String, email As String, titprg As String, cod As String, messaggi As IMsgAscoltatore) As Boolean

        Dim cnome As String = String.Empty
        Dim ccognome As String = String.Empty
        Dim cemail As String = String.Empty
        Dim ctit As String = String.Empty
        Dim ccod As String = String.Empty

        Dim rbase As Microsoft.Win32.RegistryKey = Nothing
        Dim rois As Microsoft.Win32.RegistryKey = Nothing
        Dim rmod As Microsoft.Win32.RegistryKey = Nothing

        ' When this returns Nothing, the function ends with False before any key is created or
        ' changed.
        rbase = Microsoft.Win32.Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
        If (rbase Is Nothing) Then
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Chiave di registro ""SOFTWARE"" non accessibile", titprg, Msg.TipoMessaggio.Errore)
            End If
            Return False
        End If

        ' The writable handle, from either OpenSubKey(..., True) or CreateSubKey, is the one
        ' CreaChiaveConDati later adds DatoN to.
        rois = rbase.OpenSubKey("mideVan", True)
        If (rois Is Nothing) Then
            rois = rbase.CreateSubKey("mideVan")
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Chiave di registro ""mideVan"" creata", titprg, Msg.TipoMessaggio.Informazione)
            End If
        End If

        rmod = rois.OpenSubKey("Moduli", True)
        If (rmod Is Nothing) Then
            rmod = rois.CreateSubKey("Moduli")
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Chiave di registro ""Moduli"" creata", titprg, Msg.TipoMessaggio.Informazione)
            End If
        End If

        Dim ins As Boolean = False

        ' This is the same search as in LeggiRegistro: a registration counts as present when a
        ' DatoN subkey decodes to the same title and code, whatever its name and email.
        For Each scn As String In rmod.GetSubKeyNames()
            If (EstraiDatiDaChiave(rmod, scn, cnome, ccognome, cemail, ctit, ccod)) Then
                If titprg = ctit And ccod = cod Then
                    ins = True
                    Exit For
                End If
            End If
        Next

        ' An existing match returns True without writing, so a second call with a different name
        ' or email for the same title and code leaves the stored entry unchanged.
        If (ins) Then
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Chiave già registrata", titprg, Msg.TipoMessaggio.Informazione)
            End If
            rmod.Close()
            rois.Close()
            rbase.Close()
            Return True
        End If

        ' This is reached only when no match exists; the insert's result is also the function's
        ' result.
        Dim fatto As Boolean = CreaChiaveConDati(rmod, nome, cognome, email, titprg, cod)
        If (fatto) Then
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Chiave aggiunta", titprg, Msg.TipoMessaggio.Informazione)
            End If
        Else
            If (Not messaggi Is Nothing) Then
                messaggi.Messaggio("Impossibile inserire la chiave", titprg, Msg.TipoMessaggio.Errore)
            End If
        End If

        rmod.Close()
        rois.Close()
        rbase.Close()

        Return fatto
    End Function

    ''' <summary>
    ''' Reads one candidate subkey: its name must start with Dato and it must hold a non-empty
    ''' Codice, which is decoded with the fixed key string into the ByRef fields. A decode error
    ''' returns False instead of throwing. Because CriDecodifica assigns the fields one by one, a
    ''' failure can leave some ByRef values overwritten; callers use them only after True and a
    ''' match.
    ''' </summary>
    Private Function EstraiDatiDaChiave(rmod As Microsoft.Win32.RegistryKey, nch As String, ByRef nome As String, ByRef cognome As String, ByRef email As String, ByRef titprg As String, ByRef cod As String) As Boolean
        ' The length check keeps Substring(0, 4) from throwing on shorter names such as "Dat".
        If (nch.Length < 4 OrElse nch.Substring(0, 4) <> "Dato") Then Return False
        Dim rm As Microsoft.Win32.RegistryKey = rmod.OpenSubKey(nch)
        If (rm Is Nothing) Then
            Return False
        End If
        ' A missing value yields the default String.Empty, so an absent Codice and an empty one
        ' are treated alike.
        Dim scod As String = CType(rm.GetValue("Codice", String.Empty), String)

        If (scod <> String.Empty) Then
            Try
                CriDecodifica(scod, "mideVan", nome, cognome, email, titprg, cod)
                rm.Close()
                Return True
            Catch ex As Exception
                rm.Close()
                Return False
            End Try
        Else
            rm.Close()
            Return False
        End If
    End Function

    ''' <summary>
    ''' Adds a DatoN subkey with the lowest free N, starting from 1, and stores the encoded fields
    ''' as its Codice value. It returns False only when encoding throws.
    ''' </summary>
    Private Function CreaChiaveConDati(rmod As Microsoft.Win32.RegistryKey, nome As String, cognome As String, email As String, titprg As String, cod As String) As Boolean
        Dim rm As Microsoft.Win32.RegistryKey
        Dim scod As String = String.Empty

        Dim ln As Integer = 0
        Dim occup As Boolean = True
        ' Each pass scans every subkey name for DatoN and moves on to N+1 on a hit. Example: with
        ' Dato1 and Dato3 present, N=1 is taken and N=2 is not found, so the loop stops and Dato2
        ' is created.
        While (occup)
            ln = ln + 1
            occup = False
            For Each scn As String In rmod.GetSubKeyNames()
                rm = rmod.OpenSubKey(scn)
                If (scn = String.Format("Dato{0}", ln)) Then
                    occup = True
                    rm.Close()
                    Exit For
                End If
                rm.Close()
            Next
        End While
        rm = rmod.CreateSubKey(String.Format("Dato{0}", ln))
        Try
            CriCodifica(nome, cognome, email, titprg, cod, "mideVan", scod)
        Catch ex As Exception
            rm.Close()
            Return False
        End Try
        rm.SetValue("Codice", scod)
        rm.Close()
        Return True
    End Function

    ''' <summary>
    ''' Packs the five fields between bars, e.g. "|N|C|E|T|K|", and passes that string with key ch
    ''' to Crit.CodificaStringa; the result comes back through s64. CriDecodifica splits on the same
    ''' bars, so a field round-trips unchanged only if it holds no bar.
    ''' </summary>
    Public Sub CriCodifica(nome As String, cognome As String, email As String, titprg As String, cod As String, ch As String, ByRef s64 As String)
        Dim arr As Object() = {nome, cognome, email, titprg, cod}
        Dim s As String = String.Format("|{0}|{1}|{2}|{3}|{4}|", arr)

        s64 = Crit.CodificaStringa(s, ch)
    End Sub

    ''' <summary>
    ''' Reverses CriCodifica. After Crit.DecodificaStringa, each field is the text between
    ''' consecutive bars, starting at the first bar; text before it or after the sixth bar is
    ''' ignored. Trace for "|A|B|C|D|E|": i=0, n=2, nome=Substring(1, 1)="A"; then i=2, n=4,
    ''' cognome="B", and so on.
    ''' </summary>
    Public Sub CriDecodifica(s64 As String, ch As String, ByRef nome As String, ByRef cognome As String, ByRef email As String, ByRef titprg As String, ByRef cod As String)
        Dim s As String = Crit.DecodificaStringa(s64, ch)
        Dim i, n As Integer

        ' If a bar is missing, IndexOf returns -1, the Substring length goes negative and the call
        ' throws. EstraiDatiDaChiave and VerificaCodice catch this.
        i = s.IndexOf("|"c, 0)
        n = s.IndexOf("|"c, i + 1)
        nome = s.Substring(i + 1, n - i - 1)
        i = n
        n = s.IndexOf("|"c, i + 1)
        cognome = s.Substring(i + 1, n - i - 1)
        i = n
        n = s.IndexOf("|"c, i + 1)
        email = s.Substring(i + 1, n - i - 1)
        i = n
        n = s.IndexOf("|"c, i + 1)
        titprg = s.Substring(i + 1, n - i - 1)
        i = n
        n = s.IndexOf("|"c, i + 1)
        cod = s.Substring(i + 1, n - i - 1)
    End Sub

    ''' <summary>
    ''' Decodes s64 with the fixed key string and returns True only when all five decoded fields
    ''' equal the given ones exactly. A decode failure returns False rather than throwing.
    ''' </summary>
    Public Function VerificaCodice(s64 As String, nome As String, cognome As String, email As String, titprg As String, cod As String) As Boolean
        Dim cnome As String = String.Empty
        Dim ccognome As String = String.Empty
        Dim cemail As String = String.Empty
        Dim ctit As String = String.Empty
        Dim ccod As String = String.Empty

        Try
            CriDecodifica(s64, "mideVan", cnome, ccognome, cemail, ctit, ccod)
        Catch ex As Exception
            Return False
        End Try

        If titprg = ctit And cod = ccod And nome = cnome And cognome = ccognome And email = cemail Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Holds the result of LeggiRegistro. Its properties are read-only from outside, and the Friend
    ''' setters let only code in this assembly fill it.
    ''' </summary>
    Public Class DatiModulo
        Private m_nome As String = ""
        Private m_cognome As String = ""
        Private m_email As String = ""
        Private m_titprg As String = ""
        Private m_cod As String = ""
        ''' <summary>
        ''' Ritorno starts at 1, the same code LeggiRegistro sets when the registry path is missing.
        ''' </summary>
        Private m_ritorno As Integer = 1

        Public ReadOnly Property Nome() As String
            Get
                Return m_nome
            End Get
        End Property

        Public ReadOnly Property Cognome() As String
            Get
                Return m_cognome
            End Get
        End Property

        Public ReadOnly Property EMail() As String
            Get
                Return m_email
            End Get
        End Property

        Public ReadOnly Property TitoloProg() As String
            Get
                Return m_titprg
            End Get
        End Property

        Public ReadOnly Property Codice() As String
            Get
                Return m_cod
            End Get
        End Property

        Public ReadOnly Property Ritorno() As Integer
            Get
                Return m_ritorno
            End Get
        End Property

        Friend Sub ImpostaNome(nome As String)
            m_nome = nome
        End Sub

        Friend Sub ImpostaCognome(cognome As String)
            m_cognome = cognome
        End Sub

        Friend Sub ImpostaEMail(email As String)
            m_email = email
        End Sub

        Friend Sub ImpostaTitoloProg(titprg As String)
            m_titprg = titprg
        End Sub

        Friend Sub ImpostaCodice(cod As String)
            m_cod = cod
        End Sub

        Friend Sub ImpostaRitorno(ritorno As Integer)
            m_ritorno = ritorno
        End Sub
    End Class
End Module
