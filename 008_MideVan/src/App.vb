Imports System.Drawing
Imports System.Windows.Forms

Imports System.Xml

''' <summary>
''' Modulo per il controllo delle funzioni generali dell'applicazione
''' da eseguire sul client.
''' </summary>
''' <remarks></remarks>
Public Module App

#Region "Funzioni di avvio di processi e invio e-mail"

    ''' <summary>
    ''' Apre un file con l'applicazione associata dalla shell.
    ''' </summary>
    ''' <param name="nomefile">Nome del file da aprire.</param>
    ''' <returns><c>True</c> nel caso in cui il file sia stato aperto, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function ApriFileShell(ByVal nomefile As String) As Boolean
        ' UseShellExecute makes the system open the file with the program associated with its
        ' extension. True only means the launch was accepted, not that the program opened the
        ' file.
        Dim proc As New Process()
        proc.StartInfo.FileName = nomefile
        proc.StartInfo.UseShellExecute = True
        Try
            proc.Start()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Avvia la calcolatrice di sistema.
    ''' </summary>
    ''' <returns><c>True</c> nel caso in cui la calcolatrice sia stata avviata, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function AvviaCalcolatrice() As Boolean
        Dim proc As New Process()
        ' The executable is resolved through the normal search path, so no full path is needed. A
        ' failure to start gives False instead of an exception.
        proc.StartInfo.FileName = "calc.exe"
        Try
            proc.Start()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Apre un indirizzo nel browser predefinito.
    ''' </summary>
    ''' <param name="surl">Indirizzo o file da aprire.</param>
    ''' <returns><c>True</c> nel caso in cui il browser sia stato avviato, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function AvviaDefaultBrowser(ByVal surl As String) As Boolean
        Dim browser As String = String.Empty
        Try
            ' The shell command registered for http usually looks like "<path>.exe" followed by
            ' arguments. It is lowercased and its quotes are removed so the path can be cut off
            ' below. Any failure here, including a missing key where OpenSubKey gives Nothing,
            ' falls through to the fallback below.
            browser = My.Computer.Registry.ClassesRoot.OpenSubKey("http\shell\open\command", False).GetValue(Nothing).ToString.ToLower
            browser = browser.Replace("""", "")
            Dim p As Integer = browser.LastIndexOf(".exe")
            ' Keeps everything up to the last ".exe", dropping the arguments. For example,
            ' c:\apps\web\viewer.exe -- %1 becomes c:\apps\web\viewer.exe.
            browser = browser.Substring(0, p + 4)
            ' The address is quoted so that a file path with spaces reaches the browser as a
            ' single argument. A value already quoted at either end, or an empty value, is left as
            ' it is.
            If Not String.IsNullOrEmpty(surl) AndAlso Not surl.StartsWith("""") AndAlso Not surl.EndsWith("""") Then
                surl = """" & surl & """"
            End If
            Process.Start(browser, surl)
        Catch ex As Exception
            Try
                ' If the first attempt failed at Process.Start, surl may already carry the quotes
                ' added above. Here the shell opens it with whatever program is associated with
                ' it.
                Process.Start(surl)
            Catch ex2 As Exception
                Try
                    ' This is the last attempt. False is returned only when all three launch
                    ' attempts have thrown.
                    Dim psi As New ProcessStartInfo("IExplore.exe", surl)
                    Process.Start(psi)
                Catch ex3 As Exception
                    Return False
                End Try
            End Try
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Avvia una nuova istanza dell'applicazione in uso.
    ''' </summary>
    ''' <returns><c>True</c> nel caso in cui la nuova istanza sia stata avviata, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function AvviaNuovaIstanza() As Boolean
        Dim asm As Reflection.Assembly = Nothing
        Dim asmn As Reflection.AssemblyName = Nothing
        Dim fp As String = String.Empty
        Try
            ' GetEntryAssembly is Nothing when there is no managed entry point. GetName then
            ' throws, and the function returns False.
            asm = Reflection.Assembly.GetEntryAssembly
            asmn = asm.GetName
            fp = asmn.CodeBase
        Catch ex As Exception
            Return False
        End Try
        Try
            Dim nprc As Process
            Dim prc As Process = Process.GetCurrentProcess
            nprc = New Process()
            nprc.StartInfo.FileName = fp
            Dim cl As String = Environment.CommandLine.TrimStart()
            Dim fine As Integer = If(cl.StartsWith(""""), cl.IndexOf(""""c, 1), cl.IndexOfAny(New Char() {" "c, ControlChars.Tab}))
            nprc.StartInfo.Arguments = If(fine < 0, String.Empty, cl.Substring(fine + 1).TrimStart())
            nprc.StartInfo.UseShellExecute = prc.StartInfo.UseShellExecute
            nprc.StartInfo.WorkingDirectory = Environment.CurrentDirectory
            nprc.Start()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Prepara un messaggio e-mail con il programma di posta predefinito.
    ''' </summary>
    ''' <param name="email">Indirizzo del destinatario.</param>
    ''' <param name="titolo">Oggetto del messaggio.</param>
    ''' <param name="testo">Testo del messaggio.</param>
    ''' <returns><c>True</c> nel caso in cui il programma di posta sia stato avviato, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function InviaEMailShell(ByVal email As String, ByVal titolo As String, ByVal testo As String) As Boolean
        Try
            ' Subject and body are escaped, so an &, ?, # or line break inside them stays part of
            ' its field.
            Dim url As String = String.Format("mailto:{0}?SUBJECT={1}&BODY={2}", email, Uri.EscapeDataString(If(titolo, String.Empty)), Uri.EscapeDataString(If(testo, String.Empty)))
            ' A mailto: string can only be started through the shell association, so this depends
            ' on a default mail program being registered.
            Process.Start(url)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Prepara un messaggio e-mail con copie con il programma di posta predefinito.
    ''' </summary>
    ''' <param name="email">Indirizzo del destinatario.</param>
    ''' <param name="cc">Indirizzi in copia.</param>
    ''' <param name="bcc">Indirizzi in copia nascosta.</param>
    ''' <param name="titolo">Oggetto del messaggio.</param>
    ''' <param name="testo">Testo del messaggio.</param>
    ''' <returns><c>True</c> nel caso in cui il programma di posta sia stato avviato, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function InviaEMailShell(ByVal email As String, ByVal cc As String, ByVal bcc As String, ByVal titolo As String, ByVal testo As String) As Boolean
        Try
            ' Subject and body are escaped as in the overload above. Several addresses in cc and bcc
            ' must already be joined in the form the mail program accepts.
            Dim url As String = String.Format("mailto:{0}?CC={1}&BCC={2}&SUBJECT={3}&BODY={4}", email, cc, bcc, Uri.EscapeDataString(If(titolo, String.Empty)), Uri.EscapeDataString(If(testo, String.Empty)))
            Process.Start(url)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Invia un messaggio e-mail tramite il server SMTP predefinito.
    ''' </summary>
    ''' <param name="nomemit">Nome del mittente.</param>
    ''' <param name="indmit">Indirizzo del mittente.</param>
    ''' <param name="nomedest">Nome del destinatario.</param>
    ''' <param name="inddest">Indirizzo del destinatario.</param>
    ''' <param name="msgtitolo">Oggetto del messaggio.</param>
    ''' <param name="msgtesto">Testo del messaggio.</param>
    ''' <returns><c>True</c> nel caso in cui il messaggio sia stato inviato, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function InviaEMailSmtp(ByVal nomemit As String, ByVal indmit As String, ByVal nomedest As String, ByVal inddest As String, ByVal msgtitolo As String, ByVal msgtesto As String) As Boolean
        ' This overload uses the configured server with the current user's credentials, attaches
        ' nothing, and falls back to the mail program.
        Return InviaEMailSmtp(nomemit, indmit, nomedest, inddest, msgtitolo, msgtesto, String.Empty, String.Empty, String.Empty, Nothing, True)
    End Function

    ''' <summary>
    ''' Invia un messaggio e-mail tramite un server SMTP.
    ''' </summary>
    ''' <param name="nomemit">Nome del mittente.</param>
    ''' <param name="indmit">Indirizzo del mittente.</param>
    ''' <param name="nomedest">Nome del destinatario.</param>
    ''' <param name="inddest">Indirizzo del destinatario.</param>
    ''' <param name="msgtitolo">Oggetto del messaggio.</param>
    ''' <param name="msgtesto">Testo del messaggio.</param>
    ''' <param name="server">Server SMTP; se vuoto si usa quello predefinito.</param>
    ''' <param name="username">Nome utente per il server.</param>
    ''' <param name="password">Password per il server.</param>
    ''' <param name="nfall">Nomi dei file da allegare.</param>
    ''' <param name="usashell">Indica se, in caso di errore, usare il programma di posta predefinito.</param>
    ''' <returns><c>True</c> nel caso in cui il messaggio sia stato inviato, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function InviaEMailSmtp(ByVal nomemit As String, ByVal indmit As String, ByVal nomedest As String, ByVal inddest As String, ByVal msgtitolo As String, ByVal msgtesto As String, ByVal server As String, ByVal username As String, ByVal password As String, ByVal nfall As String(), ByVal usashell As Boolean) As Boolean
        ' The addresses and attachments are built outside the Try. A malformed address or a
        ' missing attachment file throws to the caller instead of giving False.
        Dim mitt As New Net.Mail.MailAddress(indmit, nomemit)
        Dim dest As New Net.Mail.MailAddress(inddest, nomedest)
        Dim msg As New Net.Mail.MailMessage(mitt, dest)
        msg.Priority = Net.Mail.MailPriority.Normal
        msg.Subject = msgtitolo
        msg.Body = msgtesto
        msg.BodyEncoding = System.Text.Encoding.UTF8
        If nfall IsNot Nothing AndAlso nfall.Length > 0 Then
            For i As Integer = 0 To nfall.Length - 1
                Dim att As New Net.Mail.Attachment(nfall(i))
                msg.Attachments.Add(att)
            Next
        End If
        Dim smtp As Net.Mail.SmtpClient = Nothing
        Try
            ' In Visual Basic a Nothing string compares equal to String.Empty, so Nothing also
            ' selects the parameterless client. That client takes its host from the mailSettings
            ' section of the configuration.
            If server <> String.Empty Then
                smtp = New Net.Mail.SmtpClient(server)
            Else
                smtp = New Net.Mail.SmtpClient()
            End If
            ' An empty or Nothing username sends the current Windows user's credentials. The
            ' password is used only together with a username.
            If username = String.Empty Then
                smtp.Credentials = Net.CredentialCache.DefaultNetworkCredentials
            Else
                smtp.Credentials = New Net.NetworkCredential(username, password)
            End If
            smtp.Send(msg)
        Catch ex As Exception
            ' The fallback carries only the recipient, subject and body. Sender, names and
            ' attachments are lost, and success of the mail program counts as True.
            If usashell Then
                If InviaEMailShell(inddest, msgtitolo, msgtesto) Then Return True
                ' The message box appears only when both SMTP and the mail program have failed.
                ' With usashell False, failure gives False without any message.
                MessageBox.Show("Impossibile inviare l'e-mail: " & ex.Message, "Errore", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            End If
            Return False
        Finally
            msg.Dispose()
            If smtp IsNot Nothing Then smtp.Dispose()
        End Try
        Return True
    End Function

#End Region

#Region "Funzioni varie sul client"

#Region "Funzioni base"

    ''' <summary>
    ''' Ottiene il percorso della cartella contenente il file eseguibile dell'applicazione attuale.
    ''' </summary>
    ''' <value>Una variabile di tipo <c>System.String</c> che indica il percorso della cartella contenente
    ''' il file eseguibile in uso.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property CartellaEseguibile As String
        Get
            Return Application.StartupPath
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il percorso del file eseguibile dell'applicazione in uso.
    ''' </summary>
    ''' <value>Una variabile di tipo <c>System.String</c> che indica il percorso del file eseguibile in uso.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property FileEseguibile As String
        Get
            Return Application.ExecutablePath
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il percorso della cartella contenente i dati dell'applicazione accessibile a tutti gli utenti.
    ''' </summary>
    ''' <value>Una variabile di tipo <c>System.String</c> che indica il percorso della cartella che,
    ''' in base alla versione specifica, è "%ProgramData%\Nome Azienda\Nome Applicazione\Versione dell'Applicazione"
    ''' oppure "%ALLUSERSPROFILE%\Nome Azienda\Nome Applicazione\Versione dell'Applicazione"</value>
    ''' <remarks></remarks>
    Public ReadOnly Property CartellaDatiComuni As String
        Get
            Return Application.CommonAppDataPath
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il percorso della cartella contenente i dati dell'applicazione riservato all'utente attuale.
    ''' </summary>
    ''' <value>Una variabile di tipo <c>System.String</c> che indica il percorso della cartella che,
    ''' in base alla versione specifica, è "%USERPROFILE%\Local Settings\Application Data\Nome Azienda\Nome Applicazione\Versione dell'Applicazione"
    ''' oppure "%USERPROFILE%\AppData\Local\Nome Azienda\Nome Applicazione\Versione dell'Applicazione"</value>
    ''' <remarks></remarks>
    Public ReadOnly Property CartellaDatiUtenteAttuale As String
        Get
            Return Application.LocalUserAppDataPath
        End Get
    End Property

    ''' <summary>
    ''' Ottiene od imposta il percorso dell'applicazione corrente.
    ''' </summary>
    ''' <value>Una variabile di tipo <c>System.String</c> che rappresenta il percorso dell'applicazione.</value>
    ''' <returns>Una variabile di tipo <c>System.String</c> che rappresenta il percorso dell'applicazione.</returns>
    ''' <remarks></remarks>
    Public Property CartellaCorrente As String
        Get
            ' The current directory is shared by the whole process. Changing it changes how every
            ' relative path is resolved, including file names passed to other functions in this
            ' module.
            Return Environment.CurrentDirectory
        End Get
        Set(value As String)
            Environment.CurrentDirectory = value
        End Set
    End Property

    ''' <summary>
    ''' Ottiene il percorso della cartella di sistema.
    ''' </summary>
    ''' <value>Una variabile di tipo <c>System.String</c> che rappresenta il percorso della cartella di sistema,
    ''' che è "%SystemRoot%\System32\".</value>
    ''' <remarks></remarks>
    Public ReadOnly Property CartellaSistema As String
        Get
            Return Environment.SystemDirectory
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il nome della piattaforma gestita dal sistema operativo in uso.
    ''' </summary>
    ''' <value>Una variabile di tipo <c>System.String</c> che indica la piattaforma del sistema operativo.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property PiattaformaSistemaOperativo As String
        Get
            ' Platforms not listed here, such as Unix, give an empty string.
            Select Case Environment.OSVersion.Platform
                Case PlatformID.Win32NT
                    Return "Windows NT o successivo"
                Case PlatformID.Win32S
                    Return "Win32s"
                Case PlatformID.Win32Windows
                    Return "Windows 95 o successivo"
                Case PlatformID.WinCE
                    Return "Windows CE .NET"
                Case Else
                    Return String.Empty
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Ottiene la versione del sistema operativo.
    ''' </summary>
    ''' <value>Una variabile di tipo <c>System.String</c> che rappresenta la versione del sistema operativo.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property VersioneSistemaOperativo As String
        Get
            Dim v As Version = Environment.OSVersion.Version
            Return v.ToString
        End Get
    End Property

    ''' <summary>
    ''' Ottiene la versione di .NET attualmente in uso.
    ''' </summary>
    ''' <value>Una variabile di tipo <c>System.String</c>
    ''' che rappresenta la versione di .NET attualmente in uso.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property VersioneDotNet As String
        Get
            ' Environment.Version reports the common language runtime, not the framework release,
            ' so every 4.x framework shows a 4.0.30319 build.
            Dim v As Version = Environment.Version
            Return v.ToString
        End Get
    End Property

    ''' <summary>
    ''' Interrompe immediatamente l'applicazione.
    ''' </summary>
    ''' <param name="codice">Codice di uscita.</param>
    ''' <remarks></remarks>
    Public Sub TerminaApplicazione(ByVal codice As Integer)
        ' The process ends at once. Forms get no closing events, and any unsaved state is lost.
        Environment.Exit(codice)
    End Sub

    ''' <summary>
    ''' Restituisce gli argomenti della linea di comando.
    ''' </summary>
    ''' <returns>Un array di stringhe contenente gli argomenti della linea di comando.</returns>
    ''' <remarks></remarks>
    Public Function ArgomentiLineaComando() As String()
        Try
            ' Element 0 is the path of the program itself, so the real arguments start at index 1.
            Return Environment.GetCommandLineArgs
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Restituisce la memoria fisica allocata totale.
    ''' </summary>
    ''' <returns>Un valore di tipo <c>System.Int64</c> che indica
    ''' il numero di byte allocati in memoria fisica.</returns>
    ''' <remarks></remarks>
    Public Function MemoriaFisicaAllocataTotale() As Int64
        ' This is the working set of this process only, in bytes, not the total memory of the
        ' machine.
        Return Environment.WorkingSet
    End Function

    ''' <summary>
    ''' Restituisce informazioni riguardanti l'utente attuale.
    ''' </summary>
    ''' <param name="un">Nome dell'utente.</param>
    ''' <param name="ud">Dominio dell'utente.</param>
    ''' <param name="mn">Computer associato all'utente.</param>
    ''' <remarks></remarks>
    Public Sub InfoUtente(ByRef un As String, ByRef ud As String, ByRef mn As String)
        Try
            ' On failure the exception message is stored in the same variable as the value. A
            ' caller cannot tell a name from an error text.
            un = Environment.UserName
        Catch ex As Exception
            un = ex.Message
        End Try
        Try
            ud = Environment.UserDomainName
        Catch ex As Exception
            ud = ex.Message
        End Try
        Try
            mn = Environment.MachineName
        Catch ex As Exception
            mn = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Restituisce informazioni riguardanti il nome dell'attuale processo;
    ''' gli eventuali errori sono scartati restituendo zero come identificativo del processo.
    ''' </summary>
    ''' <param name="pn">Nome del processo.</param>
    ''' <param name="pid">Identificatore numerico del processo.</param>
    ''' <remarks></remarks>
    Public Sub InfoProcessoNome(ByRef pn As String, ByRef pid As Integer)
        Dim prc As Process = Process.GetCurrentProcess
        Try
            pn = prc.ProcessName
        Catch ex As Exception
            pn = ex.Message
        End Try
        Try
            ' Zero stands for "unknown" here, since a failure to read the Id sets pid to 0.
            pid = prc.Id
        Catch ex As Exception
            pid = 0
        End Try
    End Sub

    ''' <summary>
    ''' Restituisce informazioni riguardanti il nome dell'attuale processo;
    ''' gli eventuali errori sono restituiti attraverso la variabile che li deve contenere.
    ''' </summary>
    ''' <param name="pn">Nome del processo.</param>
    ''' <param name="pid">Identificatore numerico del processo.</param>
    ''' <remarks></remarks>
    Public Sub InfoProcessoNome(ByRef pn As String, ByRef pid As String)
        Dim prc As Process = Process.GetCurrentProcess
        Try
            pn = prc.ProcessName
        Catch ex As Exception
            pn = ex.Message
        End Try
        Try
            pid = prc.Id.ToString
        Catch ex As Exception
            pid = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Restituisce informazioni riguardanti la macchina sulla quale è in esecuzione
    ''' il processo attuale; gli eventuali errori sono restituiti attraverso la variabile che li deve contenere.
    ''' </summary>
    ''' <param name="mn">Nome della macchina.</param>
    ''' <param name="mwt">Didascalia della finestra principale.</param>
    ''' <remarks></remarks>
    Public Sub InfoProcessoMacchina(ByRef mn As String, ByRef mwt As String)
        Dim prc As Process = Process.GetCurrentProcess
        Try
            mn = prc.MachineName
        Catch ex As Exception
            mn = ex.Message
        End Try
        Try
            mwt = prc.MainWindowTitle
        Catch ex As Exception
            mwt = ex.Message
        End Try
    End Sub


    ''' <summary>
    ''' Restituisce informazioni riguardanti il tempo trascorso dall'avvio del processo;
    ''' agli eventuali errori viene restituito il tempo attuale.
    ''' </summary>
    ''' <param name="st">Istante in cui il sistema operativo ha fatto partire il processo.</param>
    ''' <param name="ia">Istante attuale.</param>
    ''' <param name="tu">Tempo di utilizzo.</param>
    ''' <remarks></remarks>
    Public Sub InfoProcessoTempo(ByRef st As Date, ByRef ia As Date, ByRef tu As TimeSpan)
        Dim prc As Process = Process.GetCurrentProcess
        Try
            st = prc.StartTime
        Catch ex As Exception
            st = Date.Now
        End Try
        ia = Date.Now
        tu = ia.Subtract(st)
    End Sub

    ''' <summary>
    ''' Restituisce informazioni riguardanti il tempo trascorso dall'avvio del processo;
    ''' gli eventuali errori sono restituiti attraverso le variabili che li devono contenere.
    ''' </summary>
    ''' <param name="st">Istante in cui il sistema operativo ha fatto partire il processo.</param>
    ''' <param name="ia">Istante attuale.</param>
    ''' <param name="tu">Tempo di utilizzo.</param>
    ''' <remarks></remarks>
    Public Sub InfoProcessoTempo(ByRef st As String, ByRef ia As String, ByRef tu As String)
        Dim prc As Process = Process.GetCurrentProcess
        Dim nst, nia As Date
        Dim ntu As TimeSpan
        Try
            nst = prc.StartTime
            nia = Date.Now
            ' Any failure, including reading StartTime, puts the same exception message in all
            ' three strings.
            ntu = nia.Subtract(nst)
            st = nst.ToLongDateString & " " & nst.ToLongTimeString
            ia = nia.ToLongDateString & " " & nia.ToLongTimeString
            ' The duration is shown as a time of day, so 24 hours or more wrap around. For
            ' example, 26 h 30 min is shown as 02:30:00.
            tu = New Date(ntu.Ticks).ToLongTimeString
        Catch ex As Exception
            st = ex.Message
            ia = ex.Message
            tu = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Restituisce informazioni riguardanti il tempo di processore trascorso dall'avvio del processo attuale.
    ''' Gli eventuali errori vengono ignorati e al citato valore viene assegnato zero.
    ''' </summary>
    ''' <param name="upt">Tempo di processore eseguito in modalità utente.</param>
    ''' <param name="ppt">Tempo di processore eseguito in modalità privilegiata.</param>
    ''' <param name="tpt">Tempo di processore totale.</param>
    ''' <remarks></remarks>
    Public Sub InfoProcessoTempoProcessore(ByRef upt As TimeSpan, ByRef ppt As TimeSpan, ByRef tpt As TimeSpan)
        Dim prc As Process = Process.GetCurrentProcess
        Try
            ' Each value is read on its own. One that cannot be read becomes zero without
            ' affecting the other two.
            upt = prc.UserProcessorTime
        Catch ex As Exception
            upt = TimeSpan.Zero
        End Try
        Try
            ppt = prc.PrivilegedProcessorTime
        Catch ex As Exception
            ppt = TimeSpan.Zero
        End Try
        Try
            tpt = prc.TotalProcessorTime
        Catch ex As Exception
            tpt = TimeSpan.Zero
        End Try
    End Sub

    ''' <summary>
    ''' Restituisce informazioni riguardanti il tempo di processore trascorso dall'avvio del processo attuale.
    ''' Gli eventuali errori vengono restituiti attraverso la variabile che li deve contenere.
    ''' </summary>
    ''' <param name="upt">Tempo di processore eseguito in modalità utente.</param>
    ''' <param name="ppt">Tempo di processore eseguito in modalità privilegiata.</param>
    ''' <param name="tpt">Tempo di processore totale.</param>
    ''' <remarks></remarks>
    Public Sub InfoProcessoTempoProcessore(ByRef upt As String, ByRef ppt As String, ByRef tpt As String)
        Dim prc As Process = Process.GetCurrentProcess
        Try
            upt = prc.UserProcessorTime.ToString
        Catch ex As Exception
            upt = ex.Message
        End Try
        Try
            ppt = prc.PrivilegedProcessorTime.ToString
        Catch ex As Exception
            ppt = ex.Message
        End Try
        Try
            tpt = prc.TotalProcessorTime.ToString
        Catch ex As Exception
            tpt = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Assegna informazioni sulle risorse di memoria allocate per il processo attuale.
    ''' Gli eventuali errori vengono ignorati e ai valori viene assegnato zero.
    ''' </summary>
    ''' <param name="vims">Dimensione della memoria virtuale.</param>
    ''' <param name="prms">Dimensione della memoria privata.</param>
    ''' <param name="pams">Dimensione della memoria paginata.</param>
    ''' <param name="psms">Dimensione della memoria paginata di sistema.</param>
    ''' <param name="npsms">Dimensione della memoria non paginata di sistema.</param>
    ''' <param name="pvms">Dimensione di picco della memoria virtuale.</param>
    ''' <param name="ppms">Dimensione di picco della memoria paginata.</param>
    ''' <param name="ws">Dimensione dell'insieme di valori attuale.</param>
    ''' <param name="pws">Dimensione dell'insieme di valori di picco.</param>
    ''' <remarks></remarks>
    Public Sub InfoProcessoMemoria(ByRef vims As Int64, ByRef prms As Int64, ByRef pams As Int64, ByRef psms As Int64, ByRef npsms As Int64, ByRef pvms As Int64, ByRef ppms As Int64, ByRef ws As Int64, ByRef pws As Int64)
        Dim prc As Process = Process.GetCurrentProcess
        ' Process caches its values after the first read. Refresh makes the sizes below current.
        prc.Refresh()
        Try
            vims = prc.VirtualMemorySize64
        Catch ex As Exception
            vims = 0
        End Try
        Try
            prms = prc.PrivateMemorySize64
        Catch ex As Exception
            prms = 0
        End Try
        Try
            pams = prc.PagedMemorySize64
        Catch ex As Exception
            pams = 0
        End Try
        Try
            psms = prc.PagedSystemMemorySize64
        Catch ex As Exception
            psms = 0
        End Try
        Try
            npsms = prc.NonpagedSystemMemorySize64
        Catch ex As Exception
            npsms = 0
        End Try
        Try
            pvms = prc.PeakVirtualMemorySize64
        Catch ex As Exception
            pvms = 0
        End Try
        Try
            ppms = prc.PeakPagedMemorySize64
        Catch ex As Exception
            ppms = 0
        End Try
        Try
            ws = prc.WorkingSet64
        Catch ex As Exception
            ws = 0
        End Try
        Try
            pws = prc.PeakWorkingSet64
        Catch ex As Exception
            pws = 0
        End Try
    End Sub

    ''' <summary>
    ''' Assegna informazioni sulle risorse di memoria allocate per il processo attuale.
    ''' Gli eventuali errori vengono restituiti attraverso le variabili che li devono contenere.
    ''' </summary>
    ''' <param name="vims">Dimensione della memoria virtuale.</param>
    ''' <param name="prms">Dimensione della memoria privata.</param>
    ''' <param name="pams">Dimensione della memoria paginata.</param>
    ''' <param name="psms">Dimensione della memoria paginata di sistema.</param>
    ''' <param name="npsms">Dimensione della memoria non paginata di sistema.</param>
    ''' <param name="pvms">Dimensione di picco della memoria virtuale.</param>
    ''' <param name="ppms">Dimensione di picco della memoria paginata.</param>
    ''' <param name="ws">Dimensione dell'insieme di valori attuale.</param>
    ''' <param name="pws">Dimensione dell'insieme di valori di picco.</param>
    ''' <remarks></remarks>
    Public Sub InfoProcessoMemoria(ByRef vims As String, ByRef prms As String, ByRef pams As String, ByRef psms As String, ByRef npsms As String, ByRef pvms As String, ByRef ppms As String, ByRef ws As String, ByRef pws As String)
        Dim prc As Process = Process.GetCurrentProcess
        prc.Refresh()
        Try
            vims = prc.VirtualMemorySize64.ToString
        Catch ex As Exception
            vims = ex.Message
        End Try
        Try
            prms = prc.PrivateMemorySize64.ToString
        Catch ex As Exception
            prms = ex.Message
        End Try
        Try
            pams = prc.PagedMemorySize64.ToString
        Catch ex As Exception
            pams = ex.Message
        End Try
        Try
            psms = prc.PagedSystemMemorySize64.ToString
        Catch ex As Exception
            psms = ex.Message
        End Try
        Try
            npsms = prc.NonpagedSystemMemorySize64.ToString
        Catch ex As Exception
            npsms = ex.Message
        End Try
        Try
            pvms = prc.PeakVirtualMemorySize64.ToString
        Catch ex As Exception
            pvms = ex.Message
        End Try
        Try
            ppms = prc.PeakPagedMemorySize64.ToString
        Catch ex As Exception
            ppms = ex.Message
        End Try
        Try
            ws = prc.WorkingSet64.ToString
        Catch ex As Exception
            ws = ex.Message
        End Try
        Try
            pws = prc.PeakWorkingSet64.ToString
        Catch ex As Exception
            pws = ex.Message
        End Try
    End Sub

    ''' <summary>
    ''' Controlla se esiste un processo con il medesimo nome di quello corrente.
    ''' </summary>
    ''' <param name="attiva">Indica se nel caso in cui il processo controllato esista,
    ''' porta in primo piano la sua finestra principale.</param>
    ''' <returns><c>True</c> nel caso in cui il processo esista, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function ProcessoIdenticoAttivo(ByVal attiva As Boolean) As Boolean
        Try
            Dim prc As Process = Process.GetCurrentProcess
            ' Only the process name is matched, so any other program whose executable has the same
            ' file name also counts.
            Dim ps As Process() = Process.GetProcessesByName(prc.ProcessName)
            For Each p As Process In ps
                If p.Id <> prc.Id Then
                    ' If AppActivate throws, the empty Catch swallows the error and the function
                    ' returns False, even though another process was found.
                    If attiva Then AppActivate(p.Id)
                    Return True
                End If
            Next
        Catch ex As Exception
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Controlla quanti processi identici al processo corrente esistono nel Windows Task Manager.
    ''' </summary>
    ''' <returns>Un valore di tipo <c>System.Integer</c> che indica il numero di processi identici esistenti.
    ''' Nel caso in cui il processo corrente sia l'unico è restituito il valore <c>1</c>.</returns>
    ''' <remarks></remarks>
    Public Function ProcessiIdenticiAttivi() As Integer
        Try
            Dim prc As Process = Process.GetCurrentProcess
            Dim ps As Process() = Process.GetProcessesByName(prc.ProcessName)
            ' The current process is included in the count, so a single running instance gives 1.
            ' Errors also give 1.
            Return ps.Length
        Catch ex As Exception
            Return 1
        End Try
    End Function

    ''' <summary>
    ''' Controlla se è in esecuzione un processo con il nome dato e il corrispondente percorso.
    ''' </summary>
    ''' <param name="nome">Nome del processo da controllare.</param>
    ''' <param name="fp">Percorso del file eseguibile da cui si è avviato il processo.</param>
    ''' <returns><c>True</c> nel caso in cui il processo esista, <c>False</c> in caso contrario.</returns>
    ''' <remarks></remarks>
    Public Function ProcessoAttivo(ByVal nome As String, ByVal fp As String) As Boolean
        ' nome is the process name without the ".exe" extension.
        Dim ps As Process() = Process.GetProcessesByName(nome)
        If ps Is Nothing OrElse ps.Length <= 0 Then Return False
        For i As Integer = 0 To ps.Length - 1
            ' MainModule can throw for processes this one cannot open. Such processes are
            ' skipped.
            Dim fpe As String
            Try
                fpe = ps(i).MainModule.FileName
            Catch ex As Exception
                Continue For
            End Try
            ' The full paths are compared without regard to case.
            If String.Compare(fpe, fp, True) = 0 Then Return True
        Next
        Return False
    End Function

#End Region

#Region "Funzioni sugli assembly"

    ''' <summary>
    ''' Restituisce la lista degli assembly caricati nell'applicazione attuale.
    ''' </summary>
    ''' <returns>Un array in cui si trovano i nomi, completi di versione, degli assembly, ordinato alfabeticamente.</returns>
    ''' <remarks></remarks>
    Public Function ListaAssembyCaricati() As String()
        Dim la As New List(Of String)
        Dim ads As AppDomain = AppDomain.CurrentDomain
        Dim asms As Reflection.Assembly() = ads.GetAssemblies
        For Each asm As Reflection.Assembly In asms
            Dim asmn As Reflection.AssemblyName = asm.GetName
            la.Add(asmn.Name & " " & asmn.Version.ToString)
        Next
        la.Sort()
        Return la.ToArray
    End Function

    ''' <summary>
    ''' Restituisce la lista degli assembly collegati con quello dato.
    ''' </summary>
    ''' <returns>Un array in cui si trovano i nomi degli assembly.</returns>
    ''' <remarks></remarks>
    Public Function ListaAssemblyCollegati(ByVal asm As Reflection.Assembly) As Reflection.AssemblyName()
        ' Only direct references are returned. References of references are not followed.
        Return asm.GetReferencedAssemblies
    End Function

    ''' <summary>
    ''' Assegna le informazioni riguardanti l'assembly attuale e quelli ad esso collegati.
    ''' </summary>
    ''' <param name="clv">Controllo <c>System.Windows.Forms.ListView</c> che conterrà
    ''' le informazioni sugli assembly nel seguente ordine:
    ''' <list type="bullet">
    ''' <item>
    ''' <description>Nome.</description>
    ''' </item>
    ''' <item>
    ''' <description>Versione.</description>
    ''' </item>
    ''' <item>
    ''' <description>Cultura.</description>
    ''' </item>
    ''' <item>
    ''' <description>Percorso.</description>
    ''' </item>
    ''' <item>
    ''' <description>Nome Completo.</description>
    ''' </item>
    ''' </list>
    ''' </param>
    ''' <param name="etas">Indica se l'assembly si carica solo per esaminarne le caratteristiche.</param>
    ''' <remarks></remarks>
    Public Sub InfoAssembly(clv As ListView, etas As Boolean)
        ' GetEntryAssembly is Nothing when there is no managed entry point, and the overload below
        ' then throws on asm.GetName.
        Dim asm As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly

        InfoAssembly(clv, asm, "Assembly in esecuzione", "Assembly collegati", etas)
    End Sub

    ''' <summary>
    ''' Assegna le informazioni riguardanti l'assembly attuale e quelli ad esso collegati.
    ''' </summary>
    ''' <param name="clv">Controllo <c>System.Windows.Forms.ListView</c> che conterrà
    ''' le informazioni sugli assembly nel seguente ordine:
    ''' <list type="bullet">
    ''' <item>
    ''' <description>Nome.</description>
    ''' </item>
    ''' <item>
    ''' <description>Versione.</description>
    ''' </item>
    ''' <item>
    ''' <description>Cultura.</description>
    ''' </item>
    ''' <item>
    ''' <description>Percorso.</description>
    ''' </item>
    ''' <item>
    ''' <description>Nome Completo.</description>
    ''' </item>
    ''' </list>
    ''' </param>
    ''' <param name="asm">Assembly da utilizzare.</param>
    ''' <param name="etas">Indica se l'assembly si carica solo per esaminarne le caratteristiche.</param>
    ''' <param name="ngap">Nome da assegnare al gruppo dell'assembly principale.</param>
    ''' <param name="ngac">Nome da assegnare al gruppo degli assembly collegati.</param>
    ''' <remarks></remarks>
    Public Sub InfoAssembly(clv As ListView, asm As Reflection.Assembly, ngap As String, ngac As String, etas As Boolean)
        ' Columns, groups and items are all cleared and rebuilt on every call. BeginUpdate stops
        ' the control from redrawing until EndUpdate.
        clv.BeginUpdate()
        clv.Items.Clear()
        clv.Groups.Clear()
        clv.Columns.Clear()
        clv.Columns.Add("Nome", 150, HorizontalAlignment.Left)
        clv.Columns.Add("Versione", 50, HorizontalAlignment.Left)
        clv.Columns.Add("Localizzazione", 50, HorizontalAlignment.Left)
        clv.Columns.Add("Percorso", 200, HorizontalAlignment.Left)
        clv.Columns.Add("Nome Completo", 200, HorizontalAlignment.Left)
        ' Group "0" holds the main assembly and group "1" its references. They are reached by
        ' index below, so this order must stay as it is.
        clv.Groups.Add("0", ngap)
        clv.Groups.Add("1", ngac)
        Dim asmn As Reflection.AssemblyName = asm.GetName
        Dim asmc As Reflection.AssemblyName()
        Dim itm As New ListViewItem
        itm.Text = asmn.Name
        itm.SubItems.Add(asmn.Version.ToString)
        itm.SubItems.Add(asmn.CultureInfo.DisplayName)
        itm.SubItems.Add(asmn.CodeBase)
        itm.SubItems.Add(asmn.FullName)
        itm.Group = clv.Groups(0)
        clv.Items.Add(itm)

        asmc = ListaAssemblyCollegati(asm)
        For i As Integer = 0 To asmc.Length - 1
            itm = New ListViewItem
            If etas Then
                Try
                    ' ReflectionOnlyLoad places the assembly in the inspection-only context of the
                    ' current domain. There it stays loaded for the life of the domain, and none
                    ' of its code can run.
                    asm = Reflection.Assembly.ReflectionOnlyLoad(asmc(i).FullName)
                    asmn = asm.GetName
                Catch ex As Exception
                    ' A reference that cannot be found is still listed, marked in red with the
                    ' error as its tooltip. It uses the data of the reference itself, which has no
                    ' path.
                    itm.ToolTipText = ex.Message
                    itm.BackColor = Color.Red
                    itm.ForeColor = Color.White
                    asmn = asmc(i)
                End Try
            Else
                asmn = asmc(i)
            End If
            itm.Text = asmn.Name
            itm.SubItems.Add(asmn.Version.ToString)
            itm.SubItems.Add(asmn.CultureInfo.DisplayName)
            ' References taken straight from GetReferencedAssemblies carry no CodeBase, so their
            ' path is shown as undetermined.
            If String.IsNullOrEmpty(asmn.CodeBase) Then
                itm.SubItems.Add("Non determinato")
            Else
                itm.SubItems.Add(asmn.CodeBase)
            End If
            itm.SubItems.Add(asmn.FullName)
            itm.Group = clv.Groups(1)
            clv.Items.Add(itm)
        Next
        clv.EndUpdate()
    End Sub

#End Region

#End Region

#Region "Costanti per la GUI e le risorse"

    ''' <summary>
    ''' Ottiene il colore di sfondo aziendale chiaro.
    ''' </summary>
    ''' <value>Una costante di tipo <c>System.Drawing.Color</c> che indica il
    ''' colore di sfondo aziendale chiaro.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ColoreSfondoCalraraChiaro As Color
        Get
            ' The arguments are alpha, red, green and blue. An alpha of 255 makes each of these
            ' colours fully opaque.
            Return Color.FromArgb(255, 232, 255, 232)
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il colore di sfondo aziendale scuro.
    ''' </summary>
    ''' <value>Una costante di tipo <c>System.Drawing.Color</c> che indica il
    ''' colore di sfondo aziendale scuro.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ColoreSfondoCalraraScuro As Color
        Get
            Return Color.FromArgb(255, 206, 255, 206)
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il colore di sfondo Azzurro.
    ''' </summary>
    ''' <value>Una costante di tipo <c>System.Drawing.Color</c> che indica il
    ''' colore di sfondo Azzurro.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ColoreSfondoAzzurro As Color
        Get
            Return Color.FromArgb(255, 184, 230, 254)
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il colore di sfondo Rosso.
    ''' </summary>
    ''' <value>Una costante di tipo <c>System.Drawing.Color</c> che indica il
    ''' colore di sfondo Rosso.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ColoreSfondoRosso As Color
        Get
            Return Color.FromArgb(255, 255, 174, 174)
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il colore di sfondo Giallo.
    ''' </summary>
    ''' <value>Una costante di tipo <c>System.Drawing.Color</c> che indica il
    ''' colore di sfondo Giallo.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property ColoreSfondoGiallo As Color
        Get
            Return Color.FromArgb(255, 255, 255, 187)
        End Get
    End Property

    ''' <summary>
    ''' Carica l'immagine del logo.
    ''' </summary>
    ''' <returns>Un'immagine di tipo <c>System.Drawing.Image</c>.</returns>
    ''' <remarks></remarks>
    Public Function LogoCdm() As Image
        Return Risorse.CaricaImmagine(Risorse.NomeImmagine.LogoPriverio01)
    End Function

    ''' <summary>
    ''' Carica l'immagine del logo quadrato.
    ''' </summary>
    ''' <returns>Un'immagine di tipo <c>System.Drawing.Image</c>.</returns>
    ''' <remarks></remarks>
    Public Function LogoCdmQuadrato() As Image
        Return Risorse.CaricaImmagine(Risorse.NomeImmagine.LogoPriverioConScrittaQuadrato)
    End Function

    ''' <summary>
    ''' Carica l'immagine del logo aziendale.
    ''' </summary>
    ''' <returns>Un'immagine di tipo <c>System.Drawing.Image</c>.</returns>
    ''' <remarks></remarks>
    Public Function LogoCalrara() As Image
        Return Risorse.CaricaImmagine(Risorse.NomeImmagine.LogoMideVan01)
    End Function

    ''' <summary>
    ''' Carica l'icona aziendale.
    ''' </summary>
    ''' <returns>Un'immagine di tipo <c>System.Drawing.Icon</c>.</returns>
    ''' <remarks></remarks>
    Public Function IcoCalrara() As Icon
        Return Risorse.CaricaIcona(Risorse.NomeIcona.Omnia01)
    End Function

    ''' <summary>
    ''' Ottiene una stringa di caratteri contenente
    ''' il dominio internet dell'azienda.
    ''' </summary>
    ''' <value>Una stringa di tipo <c>System.String</c> contenente
    ''' il dominio internet dell'azienda.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property DominioCalrara As String
        Get
            Return "www.softwarehouse.example"
        End Get
    End Property

    ''' <summary>
    ''' Ottiene una stringa di caratteri contenente
    ''' l'indirizzo e-mail dell'azienda.
    ''' </summary>
    ''' <value>Una stringa di tipo <c>System.String</c> contenente
    ''' l'indirizzo e-mail dell'azienda.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property EMailCalrara As String
        Get
            Return "info@softwarehouse.example"
        End Get
    End Property

    ''' <summary>
    ''' Ottiene una stringa di caratteri contenente
    ''' il numero telefonico dell'azienda.
    ''' </summary>
    ''' <value>Una stringa di tipo <c>System.String</c> contenente
    ''' il numero telefonico dell'azienda.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property TelefonoCalrara As String
        Get
            Return "0123456789"
        End Get
    End Property

#End Region

#Region "Costanti utilizzate negli schemi XML"

    ''' <summary>
    ''' Ottiene il valore dello spazio dei nomi del namespace utilizzato per gli schemi XML
    ''' dell'azienda.
    ''' </summary>
    ''' <value>Un valore di tipo <c>System.String</c> che indica lo spazio
    ''' dei nomi del namespace.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property XmlNsURICalrara As String
        Get
            Return "http://www.softwarehouse.example/oisns"
        End Get
    End Property

    ''' <summary>
    ''' Ottiene il prefisso del namespace utilizzato per gli schemi XML
    ''' dell'azienda.
    ''' </summary>
    ''' <value>Un valore di tipo <c>System.String</c> che indica il
    ''' prefisso del namespace.</value>
    ''' <remarks></remarks>
    Public ReadOnly Property XmlNsPrefixCalrara As String
        Get
            ' Both readers and writers in this module look for elements with this exact prefix.
            ' Files written with a different prefix are not recognised.
            Return "belneren"
        End Get
    End Property

#End Region

#Region "Funzioni di ausilio per salvare e leggere i parametri"

    ''' <summary>
    ''' Genera i parametri predefiniti della categoria indicata; i programmi ne passano una
    ''' funzione a EstDatiProgramma, che la usa per rigenerare o completare i parametri salvati.
    ''' </summary>
    ''' <param name="nomcat">Nome della categoria dei parametri.</param>
    Public Delegate Function GeneraParametriDefault(ByVal nomcat As String) As PrmParametri

    ''' <summary>
    ''' Salva un insieme di parametri su disco.
    ''' </summary>
    ''' <param name="fn">Nome del file.</param>
    ''' <param name="nomprg">Nome del programma.</param>
    ''' <param name="verprg">Versione del programma.</param>
    ''' <param name="categ">Lista di categorie.</param>
    ''' <param name="par">Lista di parametri.</param>
    ''' <remarks></remarks>
    Public Sub SalvaParametri(ByVal fn As String, ByVal nomprg As String, ByVal verprg As String, ByVal categ As String(), ByVal par As PrmParametri())
        Dim xtw As XmlTextWriter = XmlConv.XmlFileSalvaApri(fn)

        Try
        xtw.WriteStartElement(XmlNsPrefixCalrara, "Parametri", XmlNsURICalrara)
        xtw.WriteAttributeString("versione", XmlNsURICalrara, verprg)
        xtw.WriteAttributeString("nome", XmlNsURICalrara, nomprg)

        ' Categories and parameter sets are matched by index. par must have at least categ.Length
        ' items, and any extra items are not written.
        For i As Integer = 0 To categ.Length - 1
            xtw.WriteStartElement(XmlNsPrefixCalrara, "Categoria", XmlNsURICalrara)
            ' Every category is stamped with version "1.0", whatever version the program has.
            xtw.WriteAttributeString("versione", XmlNsURICalrara, "1.0")
            xtw.WriteAttributeString("nome", XmlNsURICalrara, categ(i))

            par(i).ConvertiInXml(xtw, XmlNsURICalrara)

            xtw.WriteEndElement()
        Next i

        xtw.WriteEndElement() 'Parametri
        Catch ex As Exception
            xtw.BaseStream.Close()
            Throw
        End Try

        XmlConv.XmlFileSalvaChiudi(xtw)
    End Sub

    ''' <summary>
    ''' Salva una categoria di parametri su disco.
    ''' </summary>
    ''' <param name="fn">Nome del file.</param>
    ''' <param name="nomprg">Nome del programma.</param>
    ''' <param name="verprg">Versione del programma.</param>
    ''' <param name="categ">Categoria.</param>
    ''' <param name="par">Set di parametri.</param>
    ''' <remarks></remarks>
    Public Sub SalvaParametri(ByVal fn As String, ByVal nomprg As String, ByVal verprg As String, ByVal categ As String, ByVal par As PrmParametri)
        ' If no file exists yet, a fresh file is written with the root and a single category. The
        ' merge branch below runs only when a file is already on disk.
        If Not IO.File.Exists(fn) Then
            Dim xtw As XmlTextWriter = XmlConv.XmlFileSalvaApri(fn)

            Try
            xtw.WriteStartElement(XmlNsPrefixCalrara, "Parametri", XmlNsURICalrara)
            xtw.WriteAttributeString("versione", XmlNsURICalrara, verprg)
            xtw.WriteAttributeString("nome", XmlNsURICalrara, nomprg)

            xtw.WriteStartElement(XmlNsPrefixCalrara, "Categoria", XmlNsURICalrara)
            xtw.WriteAttributeString("versione", XmlNsURICalrara, "1.0")
            xtw.WriteAttributeString("nome", XmlNsURICalrara, categ)

            par.ConvertiInXml(xtw, XmlNsURICalrara)

            xtw.WriteEndElement() 'Categoria
            xtw.WriteEndElement() 'Parametri
            Catch ex As Exception
                xtw.BaseStream.Close()
                Throw
            End Try

            XmlConv.XmlFileSalvaChiudi(xtw)
        Else
            ' An existing file is rebuilt in a temporary file and copied over the original only at
            ' the end. If reading or writing throws before the copy, the original file stays as it
            ' was.
            Dim fntmp As String = IO.Path.GetTempFileName()

            ' The new root takes the program name and version given now, not those stored in the
            ' existing file.
            Dim xtr As XmlReader, xtw As XmlTextWriter = XmlConv.XmlFileSalvaApri(fntmp)
            xtw.WriteStartElement(XmlNsPrefixCalrara, "Parametri", XmlNsURICalrara)
            xtw.WriteAttributeString("versione", XmlNsURICalrara, verprg)
            xtw.WriteAttributeString("nome", XmlNsURICalrara, nomprg)

            ' The reader is positioned on the root Parametri element. EOF here means the file has
            ' no such root, so the writer is closed before throwing and the temporary file is not
            ' left open.
            xtr = XmlConv.XmlFileApriCerca(fn, "Parametri", XmlNsPrefixCalrara)
            If xtr.EOF Then
                XmlConv.XmlFileSalvaChiudi(xtw)
                xtr.Close()
                IO.File.Delete(fntmp)
                Throw New ErrXmlConvElementoMancanteException("Parametri")
            End If

            ' XmlCercaElementoFiglio moves this reader forward, so the reader is closed and the
            ' file reopened. Copying then starts again from the root.
            Try
            If XmlConv.XmlCercaElementoFiglio(xtr, "Categoria", XmlNsPrefixCalrara, "nome", categ) Then
                xtr.Close()
                xtr = XmlConv.XmlFileApriCerca(fn, "Parametri", XmlNsPrefixCalrara)
                ' Depth of the root element. The loop copies every node nested under it and stops
                ' at the root's end tag, where depth drops back to this value.
                Dim dp As Integer = xtr.Depth

                ' This loop has no Read of its own. WriteNode and Skip each move the reader past
                ' the node they handle, so every branch must advance the reader or the loop never
                ' ends.
                xtr.Read()
                While xtr.Depth > dp
                    If xtr.NodeType = XmlNodeType.Element AndAlso xtr.LocalName = "Categoria" Then
                        ' The name attribute must be in the XmlNsURICalrara namespace. A Categoria
                        ' without it stops the whole save with an exception.
                        If Not xtr.MoveToAttribute("nome", XmlNsURICalrara) Then _
                            Throw New ErrXmlConvAttributoMancanteException("Categoria", "nome")

                        ' Only the category with the same name is rewritten, in its original
                        ' position. Its old content is dropped by Skip, and all other categories
                        ' are copied unchanged.
                        If xtr.Value = categ Then
                            xtw.WriteStartElement(XmlNsPrefixCalrara, "Categoria", XmlNsURICalrara)
                            xtw.WriteAttributeString("versione", XmlNsURICalrara, "1.0")
                            xtw.WriteAttributeString("nome", XmlNsURICalrara, categ)

                            par.ConvertiInXml(xtw, XmlNsURICalrara)

                            xtw.WriteEndElement() 'Categoria
                            xtr.Skip()
                        Else
                            ' MoveToAttribute left the reader on the attribute. It has to return
                            ' to the element, or WriteNode would copy only the attribute and not
                            ' the whole Categoria subtree.
                            xtr.MoveToElement()
                            xtw.WriteNode(xtr, False)
                        End If
                    Else
                        xtw.WriteNode(xtr, False)
                    End If
                End While
            Else
                xtr.Close()
                xtr = XmlConv.XmlFileApriCerca(fn, "Parametri", XmlNsPrefixCalrara)

                ' If the category is missing, the new one is written as the first child of
                ' Parametri, ahead of every category already in the file.
                xtw.WriteStartElement(XmlNsPrefixCalrara, "Categoria", XmlNsURICalrara)
                xtw.WriteAttributeString("versione", XmlNsURICalrara, "1.0")
                xtw.WriteAttributeString("nome", XmlNsURICalrara, categ)

                par.ConvertiInXml(xtw, XmlNsURICalrara)

                xtw.WriteEndElement() 'Categoria

                Dim dp As Integer = xtr.Depth
                xtr.Read()
                While xtr.Depth > dp
                    xtw.WriteNode(xtr, False)
                End While
            End If
            Catch ex As Exception
                ' Both files are released and the temporary one removed; the original stays as it was.
                xtw.BaseStream.Close()
                xtr.Close()
                IO.File.Delete(fntmp)
                Throw
            End Try

            xtw.WriteEndElement() 'Parametri

            XmlConv.XmlFileSalvaChiudi(xtw)
            xtr.Close()

            ' The third argument allows overwriting. The original file is replaced only after both
            ' the writer and the reader are closed, so neither one still holds it open.
            IO.File.Copy(fntmp, fn, True)
            IO.File.Delete(fntmp)
        End If
    End Sub

    ''' <summary>
    ''' Legge un insieme di parametri da disco.
    ''' </summary>
    ''' <param name="fn">Nome del file.</param>
    ''' <param name="nomprg">Nome del programma.</param>
    ''' <param name="verprg">Versione del programma.</param>
    ''' <param name="categ">Categoria.</param>
    ''' <returns>Un array di <c>PrmParametri</c> contenente i dati.</returns>
    ''' <remarks></remarks>
    Public Function CaricaParametri(ByVal fn As String, ByVal nomprg As String, ByVal verprg As String, ByVal categ As String) As PrmParametri
        Dim xtr As XmlTextReader = XmlConv.XmlFileApriCerca(fn, "Parametri", XmlNsPrefixCalrara)
        If xtr.EOF Then
            xtr.Close()
            Throw New ApplicationException("Formato del file non riconosciuto.")
        End If

        If Not xtr.MoveToAttribute("versione", XmlNsURICalrara) Then
            xtr.Close()
            Throw New ApplicationException("Versione del file non riconosciuta.")
        End If

        Try
            ' Double.Parse uses the current culture, so both version strings must use its decimal
            ' separator. For example, a file at "2.1" is rejected by a program at "2.0", while a
            ' file at "1.5" is accepted.
            If Double.Parse(xtr.Value) > Double.Parse(verprg) Then
                xtr.Close()
                ' This exception is thrown inside the Try, so it is caught just below and thrown
                ' again with the same message. A newer file and an unreadable version both reach
                ' the caller as "non compatibile".
                Throw New ApplicationException("Versione del file non compatibile.")
            End If
        Catch ex As Exception
            xtr.Close()
            Throw New ApplicationException("Versione del file non compatibile.")
        End Try

        xtr.MoveToElement()
        Dim i As Integer = xtr.Depth
        ' And evaluates both operands, with Read first, so the depth is tested on the node Read
        ' has just reached. The loop ends at the first node outside the root element.
        While xtr.Read And xtr.Depth > i
            ' The prefix is compared literally with XmlNsPrefixCalrara. A file that binds the same
            ' namespace URI to a different prefix will not match any category.
            If xtr.NodeType = XmlNodeType.Element AndAlso xtr.LocalName = "Categoria" And xtr.Prefix = XmlNsPrefixCalrara Then
                If xtr.MoveToAttribute("nome", XmlNsURICalrara) Then
                    If xtr.Value = categ Then
                        xtr.MoveToElement()
                        ' This Read moves onto the first child of the category, which is where
                        ' ConvertiDaXml starts reading.
                        xtr.Read()

                        Dim par As New PrmParametri(String.Empty)
                        Try
                            par.ConvertiDaXml(xtr, XmlNsURICalrara)
                        Catch ex As Exception
                            ' Line and position are taken before Close, so the message points to
                            ' where reading of the parameters failed.
                            Dim msg As String = String.Format("Errore di lettura nel file ""{0}"", riga {1}, colonna {2}.", fn, xtr.LineNumber, xtr.LinePosition)
                            xtr.Close()
                            Throw New ApplicationException(msg, ex)
                        End Try

                        xtr.Close()
                        Return par
                    End If
                End If
            End If
        End While

        xtr.Close()
        ' A file that has the root but not the requested category gets the same message as a file
        ' with no root at all.
        Throw New ApplicationException("Formato del file non riconosciuto.")
    End Function

    ''' <summary>
    ''' Cerca un insieme di parametri da disco.
    ''' </summary>
    ''' <param name="fn">Nome del file.</param>
    ''' <param name="nomprg">Nome del programma.</param>
    ''' <param name="verprg">Versione del programma.</param>
    ''' <param name="categ">Categoria.</param>
    ''' <returns><c>True</c> se il parametro esiste, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function CercaParametri(ByVal fn As String, ByVal nomprg As String, ByVal verprg As String, ByVal categ As String) As Boolean
        Dim xtr As XmlReader = Nothing
        ' Unlike CaricaParametri, this check never throws for the expected cases. A missing file,
        ' no root, a missing or newer version, or a missing category all give False.
        If Not IO.File.Exists(fn) Then Return False

        Try
            xtr = XmlConv.XmlFileApriCerca(fn, "Parametri", XmlNsPrefixCalrara)
        Catch ex As Exception
            If xtr IsNot Nothing Then xtr.Close()
            Return False
        End Try
        If xtr.EOF Then
            xtr.Close()
            Return False
        End If

        If Not xtr.MoveToAttribute("versione", XmlNsURICalrara) Then
            xtr.Close()
            Return False
        End If

        Try
            ' This is the same version rule as CaricaParametri. A newer or unparsable version
            ' counts as not found.
            If Double.Parse(xtr.Value) > Double.Parse(verprg) Then
                xtr.Close()
                Return False
            End If
        Catch ex As Exception
            xtr.Close()
            Return False
        End Try

        xtr.MoveToElement()
        Dim i As Integer = xtr.Depth
        While xtr.Read And xtr.Depth > i
            If xtr.NodeType = XmlNodeType.Element AndAlso xtr.LocalName = "Categoria" And xtr.Prefix = XmlNsPrefixCalrara Then
                If xtr.MoveToAttribute("nome", XmlNsURICalrara) Then
                    If xtr.Value = categ Then
                        xtr.Close()
                        Return True
                    End If
                End If
            End If
        End While

        xtr.Close()
        Return False
    End Function

#End Region

#Region "Funzioni di ausilio per salvare e leggere le relazioni"

    ''' <summary>
    ''' Genera il messaggio di testo della relazione,
    ''' visualizzarlo/aprirlo se specificato dall'opzione.
    ''' </summary>
    ''' <param name="rel">Relazione da realizzare.</param>
    ''' <param name="visu">Indica se visualizzare la relazione dopo averla prodotta.</param>
    ''' <remarks></remarks>
    Public Sub RelGeneraTxt(rel As RelRelazione, visu As Boolean)
        Dim rst As New RelScrTxtFile()
        ' The report is written to a temporary file. If opening it fails, the error is ignored and
        ' the file stays on disk.
        rst.AvviaTemporaneo()
        rel.Esegui(rst)

        If visu Then
            Dim proc As New Process()
            proc.StartInfo.FileName = rst.FileNomeCompleto
            proc.StartInfo.UseShellExecute = True
            Try
                proc.Start()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Genera il messaggio di testo della relazione su di un file,
    ''' visualizzarlo/aprirlo se specificato dall'opzione.
    ''' </summary>
    ''' <param name="rel">Relazione da realizzare.</param>
    ''' <param name="nf">Nome completo del file da creare.</param>
    ''' <param name="visu">Indica se visualizzare la relazione dopo averla prodotta.</param>
    ''' <remarks></remarks>
    Public Sub RelGeneraTxt(rel As RelRelazione, nf As String, visu As Boolean)
        Dim rst As New RelScrTxtFile()
        rst.AvviaNuovo(nf)
        rel.Esegui(rst)

        If visu Then
            Dim proc As New Process()
            proc.StartInfo.FileName = rst.FileNomeCompleto
            proc.StartInfo.UseShellExecute = True
            Try
                proc.Start()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Genera il messaggio HTML4 della relazione,
    ''' visualizzarlo/aprirlo se specificato dall'opzione.
    ''' </summary>
    ''' <param name="rel">Relazione da realizzare.</param>
    ''' <param name="visu">Indica se visualizzare la relazione dopo averla prodotta.</param>
    ''' <remarks></remarks>
    Public Sub RelGeneraHtml(rel As RelRelazione, visu As Boolean)
        Dim rsh As New RelScrHTML4
        ' Set before the file is started so that it applies to the output written by Esegui.
        rsh.FileCSSEsterno = False
        rsh.AvviaTemporaneo()
        rel.Esegui(rsh)

        'apre il file nel browser
        If visu Then AvviaDefaultBrowser(rsh.FileNomeCompletoHTML)
    End Sub

    ''' <summary>
    ''' Genera il messaggio HTML4 della relazione su di un file,
    ''' visualizzarlo/aprirlo se specificato dall'opzione.
    ''' </summary>
    ''' <param name="rel">Relazione da realizzare.</param>
    ''' <param name="nf">Nome completo del file da creare.</param>
    ''' <param name="visu">Indica se visualizzare la relazione dopo averla prodotta.</param>
    ''' <remarks></remarks>
    Public Sub RelGeneraHtml(rel As RelRelazione, nf As String, visu As Boolean)
        Dim rsh As New RelScrHTML4
        rsh.FileCSSEsterno = False
        rsh.AvviaNuovo(nf)
        rel.Esegui(rsh)

        'apre il file nel browser
        If visu Then AvviaDefaultBrowser(rsh.FileNomeCompletoHTML)
    End Sub

    ''' <summary>
    ''' Genera il messaggio Word2003-XML della relazione,
    ''' visualizzarlo/aprirlo se specificato dall'opzione.
    ''' </summary>
    ''' <param name="rel">Relazione da realizzare.</param>
    ''' <param name="nf">Nome completo del file da creare.</param>
    ''' <param name="visu">Indica se visualizzare la relazione dopo averla prodotta.</param>
    ''' <remarks></remarks>
    Public Sub RelGeneraWordML2003(rel As RelRelazione, nf As String, visu As Boolean)
        Dim wml As New RelScrWordML2003
        wml.AvviaNuovo(nf)
        ' The document is saved and closed before it is opened, so the associated program reads a
        ' complete file.
        rel.Esegui(wml)
        wml.FileSalvaEChiudi()

        'apre il file nell'applicazione predefinita
        If visu Then
            Dim proc As New Process()
            proc.StartInfo.FileName = wml.FileNomeCompleto
            proc.StartInfo.UseShellExecute = True
            Try
                proc.Start()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Genera il messaggio RTF della relazione,
    ''' visualizzarlo/aprirlo se specificato dall'opzione.
    ''' </summary>
    ''' <param name="rel">Relazione da realizzare.</param>
    ''' <param name="nf">Nome completo del file da creare.</param>
    ''' <param name="visu">Indica se visualizzare la relazione dopo averla prodotta.</param>
    ''' <remarks></remarks>
    Public Sub RelGeneraRtf(rel As RelRelazione, nf As String, visu As Boolean)
        Dim rsr As New RelScrRTF1p8
        rsr.AvviaNuovo(nf)
        rel.Esegui(rsr)

        'apre il file nell'applicazione predefinita
        If visu Then
            Dim proc As New Process()
            proc.StartInfo.FileName = rsr.FileNomeCompleto
            proc.StartInfo.UseShellExecute = True
            Try
                proc.Start()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Salva su disco una relazione nel formato XML.
    ''' </summary>
    ''' <param name="r">Relazione da salvare nel file.</param>
    ''' <param name="fn">Nome del file.</param>
    ''' <param name="nome">Nome del programma che ha creato la relazione.</param>
    ''' <param name="ver">Versione del programma che ha creato la relazione.</param>
    ''' <remarks></remarks>
    Public Sub RelSalvaXML(r As RelRelazione, fn As String, nome As String, ver As String)
        Dim xtw As XmlTextWriter = XmlConv.XmlFileSalvaApri(fn)

        ' The attributes are nome then versione. RelApriXML reads them by name, so their order
        ' does not matter.
        Try
        xtw.WriteStartElement(XmlNsPrefixCalrara, "Relazione", XmlNsURICalrara)
        xtw.WriteAttributeString("nome", XmlNsURICalrara, nome)
        xtw.WriteAttributeString("versione", XmlNsURICalrara, ver)
        r.ConvertiInXml(xtw, XmlNsURICalrara)
        xtw.WriteEndElement()
        Catch ex As Exception
            ' As XmlConv.XmlFileSalvaOggetto: only the file is released, so no well-formed part is left.
            xtw.BaseStream.Close()
            Throw
        End Try

        XmlConv.XmlFileSalvaChiudi(xtw)
    End Sub

    ''' <summary>
    ''' Carica una relazione da disco scritta in formato XML.
    ''' </summary>
    ''' <param name="r">Relazione da caricare dal file.</param>
    ''' <param name="fn">Nome del file.</param>
    ''' <param name="nome">Nome del programma che ha creato la relazione.</param>
    ''' <param name="ver">Versione del programma che ha creato la relazione.</param>
    ''' <remarks></remarks>
    Public Sub RelApriXML(r As RelRelazione, fn As String, ByRef nome As String, ByRef ver As String)
        ' Errors here are plain Exception, not ApplicationException as in CaricaParametri. A
        ' handler written only for ApplicationException does not catch them.
        Dim xtr As XmlTextReader = XmlConv.XmlFileApriCerca(fn, "Relazione", XmlNsPrefixCalrara)
        If xtr.EOF Then
            xtr.Close()
            Throw New Exception("Formato del file non riconosciuto.")
        End If

        If Not xtr.MoveToAttribute("nome", XmlNsURICalrara) Then
            xtr.Close()
            Throw New Exception("Nome del programma non riconosciuto.")
        End If
        nome = xtr.Value

        If Not xtr.MoveToAttribute("versione", XmlNsURICalrara) Then
            xtr.Close()
            Throw New Exception("Versione del programma non riconosciuta.")
        End If
        ver = xtr.Value

        xtr.MoveToElement()
        Try
            ' Read moves from the Relazione element onto its first child before ConvertiDaXml
            ' takes over.
            xtr.Read()
            r.ConvertiDaXml(xtr, XmlNsURICalrara)
        Catch ex As Exception
            Dim msg As String = String.Format("Errore di lettura nel file ""{0}"", riga {1}, colonna {2}.", fn, xtr.LineNumber, xtr.LinePosition)
            xtr.Close()
            Throw New Exception(msg, ex)
        End Try

        xtr.Close()
    End Sub

    ''' <summary>
    ''' Genera il messaggio HTML4 della relazione,
    ''' e lo visualizza all'interno di un controllo <c>WebBrowser</c>.
    ''' </summary>
    ''' <param name="rl">Relazione da realizzare.</param>
    ''' <param name="wbc">Controllo <c>WebBrowser</c> dove visualizzare in messaggio.</param>
    ''' <remarks></remarks>
    Public Sub RelApriWebCtr(rl As RelRelazione, wbc As WebBrowser)
        Dim rsh As New RelScrHTML4
        rsh.FileCSSEsterno = False
        rsh.AvviaTemporaneo()
        Try
            rl.Esegui(rsh)
        Catch ex As Exception
            ' If generation fails, navigation is stopped and the control is given about 100 ms
            ' with messages pumped before it shows a blank page.
            wbc.Stop()
            Application.DoEvents()
            Threading.Thread.Sleep(100)
            wbc.Navigate(New Uri("about:blank"))
            Exit Sub
        End Try

        RelApriWebCtr(rsh.FileNomeCompletoHTML, wbc)
    End Sub

    ''' <summary>
    ''' Apre un file contenente il messaggio HTML4
    ''' all'interno di un controllo <c>WebBrowser</c>.
    ''' </summary>
    ''' <param name="nfhtml">Nome del file.</param>
    ''' <param name="wbc">Controllo <c>WebBrowser</c> dove visualizzare in messaggio.</param>
    ''' <remarks></remarks>
    Public Sub RelApriWebCtr(nfhtml As String, wbc As WebBrowser)
        Try
            If wbc.IsBusy Then wbc.Stop()
            wbc.Navigate(nfhtml)
            ' The wait allows at most 10 × 100 ms, about one second. DoEvents lets the control
            ' progress on the UI thread, and it also lets other UI events run during the wait.
            Dim i As Integer = 0
            While wbc.IsBusy AndAlso i < 10
                Application.DoEvents()
                Threading.Thread.Sleep(100)
                i += 1
            End While
            ' After about one second any page still loading is stopped, so a slow page may be
            ' shown only in part.
            If i >= 10 Then wbc.Stop()
        Catch ex As Exception
        End Try
    End Sub

#End Region

#Region "Funzioni di ausilio per FTP"

    ''' <summary>
    ''' Cancella un file, effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns><c>True</c> nel caso in cui il file sia stato
    ''' cancellato correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPCancellaFile(serverUri As String, username As String, password As String) As Boolean
        ' New Uri throws UriFormatException for a malformed address. This error is not turned into
        ' False.
        Return FTPCancellaFile(New Uri(serverUri), username, password)
    End Function

    ''' <summary>
    ''' Cancella un file, effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns><c>True</c> nel caso in cui il file sia stato
    ''' cancellato correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPCancellaFile(serverUri As Uri, username As String, password As String) As Boolean
        Dim resp As Net.FtpWebResponse = FTPOttieniRisposta(serverUri, username, password, Net.WebRequestMethods.Ftp.DeleteFile)
        If resp Is Nothing Then Return False
        resp.Close()
        Return True
    End Function

    ''' <summary>
    ''' Ottieni le dimensioni di un file, effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns>Un valore di tipo <c>System.Int64</c> che rappresenta la dimensione del file;
    ''' se si verifica un errore nel reperimento delle informazioni o se il file non esiste, la funzione restituisce <c>-1</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPDimensioniFile(serverUri As String, username As String, password As String) As Int64
        Return FTPDimensioniFile(New Uri(serverUri), username, password)
    End Function

    ''' <summary>
    ''' Ottieni le dimensioni di un file, effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns>Un valore di tipo <c>System.Int64</c> che rappresenta la dimensione del file;
    ''' se si verifica un errore nel reperimento delle informazioni o se il file non esiste, la funzione restituisce <c>-1</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPDimensioniFile(serverUri As Uri, username As String, password As String) As Int64
        Dim resp As Net.FtpWebResponse = FTPOttieniRisposta(serverUri, username, password, Net.WebRequestMethods.Ftp.GetFileSize)
        If resp Is Nothing Then Return -1
        ' This is the size reported by the server's reply, in bytes.
        Dim res As Int64 = resp.ContentLength
        resp.Close()
        Return res
    End Function

    ''' <summary>
    ''' Ottieni le data e l'ora di ultima modifica di un file, effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns>Un valore di tipo <c>System.DateTime</c> che rappresenta la data e l'ora di ultima modifica
    ''' del file; se si verifica un errore nel reperimento delle informazioni o se il file non esiste, la funzione restituisce il valore <c>System.DateTime.MinValue</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPDataFile(serverUri As String, username As String, password As String) As DateTime
        Return FTPDataFile(New Uri(serverUri), username, password)
    End Function

    ''' <summary>
    ''' Ottieni le data e l'ora di ultima modifica di un file, effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns>Un valore di tipo <c>System.DateTime</c> che rappresenta la data e l'ora di ultima modifica
    ''' del file; se si verifica un errore nel reperimento delle informazioni o se il file non esiste, la funzione restituisce il valore <c>System.DateTime.MinValue</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPDataFile(serverUri As Uri, username As String, password As String) As DateTime
        Dim resp As Net.FtpWebResponse = FTPOttieniRisposta(serverUri, username, password, Net.WebRequestMethods.Ftp.GetDateTimestamp)
        ' DateTime.MinValue is the only sign that the request failed.
        If resp Is Nothing Then Return DateTime.MinValue
        Dim res As DateTime = resp.LastModified
        resp.Close()
        Return res
    End Function

    ''' <summary>
    ''' Ottieni informazioni su un file o su una cartella, effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <param name="infoestese">Indica che le informazioni devono essere estese.</param>
    ''' <returns>Un array di <c>System.String</c> con le informazioni richieste del file o della cartella;
    ''' se si verifica un errore nel reperimento delle informazioni, la funzione restituisce <c>Nothing</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPInfoFile(serverUri As String, username As String, password As String, infoestese As Boolean) As String()
        Return FTPInfoFile(New Uri(serverUri), username, password, infoestese)
    End Function

    ''' <summary>
    ''' Ottieni informazioni su un file o su una cartella, effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <param name="infoestese">Indica che le informazioni devono essere estese.</param>
    ''' <returns>Un array di <c>System.String</c> con le informazioni richieste del file o della cartella;
    ''' se si verifica un errore nel reperimento delle informazioni, la funzione restituisce <c>Nothing</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPInfoFile(serverUri As Uri, username As String, password As String, infoestese As Boolean) As String()
        Dim resp As Net.FtpWebResponse

        ' Without details, each line is just a name. With details, the line layout is whatever
        ' listing format the server produces.
        If infoestese Then
            resp = FTPOttieniRisposta(serverUri, username, password, Net.WebRequestMethods.Ftp.ListDirectoryDetails)
        Else
            resp = FTPOttieniRisposta(serverUri, username, password, Net.WebRequestMethods.Ftp.ListDirectory)
        End If

        If resp Is Nothing Then Return Nothing

        Dim rss As IO.Stream = resp.GetResponseStream
        Dim rsr As New IO.StreamReader(rss)
        ' An existing but empty folder gives an empty array, not Nothing.
        Dim ls As New List(Of String)
        While Not rsr.EndOfStream
            ls.Add(rsr.ReadLine)
        End While

        rsr.Close()
        rss.Close()
        resp.Close()

        Return ls.ToArray
    End Function

    ''' <summary>
    ''' Copia un file dal server attuale al client corrente,
    ''' effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <param name="nomefile">Nome del file locale dove salvare il file remoto.</param>
    ''' <returns><c>True</c> nel caso in cui il file sia stato copiato correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPDownloadFile(serverUri As String, username As String, password As String, nomefile As String) As Boolean
        Return FTPDownloadFile(New Uri(serverUri), username, password, nomefile)
    End Function

    ''' <summary>
    ''' Copia un file dal server attuale al client corrente,
    ''' effettuando il login con il nome utente e la password
    ''' specificati, dal server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <param name="nomefile">Nome del file locale dove salvare il file remoto.</param>
    ''' <returns><c>True</c> nel caso in cui il file sia stato copiato correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPDownloadFile(serverUri As Uri, username As String, password As String, nomefile As String) As Boolean
        Dim resp As Net.FtpWebResponse = FTPOttieniRisposta(serverUri, username, password, Net.WebRequestMethods.Ftp.DownloadFile)
        If resp Is Nothing Then Return False

        Dim reds As IO.Stream = Nothing
        Dim fs As IO.FileStream = Nothing
        Try
            reds = resp.GetResponseStream()
            ' The local file is created or truncated only after the server has answered. A failed
            ' request leaves an existing local file untouched.
            fs = New IO.FileStream(nomefile, IO.FileMode.Create, IO.FileAccess.Write)
            Dim buff(2047) As Byte
            ' Read returns 0 only at the end of the stream. Shorter reads are normal and are written
            ' as they come.
            Dim cl As Integer = reds.Read(buff, 0, buff.Length)
            While cl <> 0
                fs.Write(buff, 0, cl)
                cl = reds.Read(buff, 0, buff.Length)
            End While
        Finally
            If fs IsNot Nothing Then fs.Close()
            If reds IsNot Nothing Then reds.Close()
            resp.Close()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Copia un file dal client attuale al server corrente,
    ''' effettuando il login con il nome utente e la password
    ''' specificati, sul server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <param name="nomefile">Nome del file locale da copiare sul server.</param>
    ''' <returns><c>True</c> nel caso in cui il file sia stato copiato correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPUploadFile(serverUri As String, username As String, password As String, nomefile As String) As Boolean
        Return FTPUploadFile(New Uri(serverUri), username, password, nomefile)
    End Function

    ''' <summary>
    ''' Copia un file dal client attuale al server corrente,
    ''' effettuando il login con il nome utente e la password
    ''' specificati, sul server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI del file sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <param name="nomefile">Nome del file locale da copiare sul server.</param>
    ''' <returns><c>True</c> nel caso in cui il file sia stato copiato correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPUploadFile(serverUri As Uri, username As String, password As String, nomefile As String) As Boolean
        Dim req As Net.FtpWebRequest = FTPOttieniRichiesta(serverUri, username, password, Net.WebRequestMethods.Ftp.UploadFile)
        If req Is Nothing Then Return False

        ' The connection is opened here. The local file is opened only afterwards, so a missing
        ' local file throws after the server has been contacted.
        Dim rqs As IO.Stream = req.GetRequestStream()
        Dim fs As IO.FileStream = Nothing
        Try
            fs = New IO.FileStream(nomefile, IO.FileMode.Open, IO.FileAccess.Read)
            Dim buff(2047) As Byte
            Dim cl As Integer = fs.Read(buff, 0, buff.Length)
            While cl <> 0
                rqs.Write(buff, 0, cl)
                cl = fs.Read(buff, 0, buff.Length)
            End While

            fs.Close()
            rqs.Close()
        Catch
            If fs IsNot Nothing Then fs.Close()
            req.Abort()
            Throw
        End Try

        ' True reports that every byte was written to the request stream. The server's final reply
        ' is not read here.
        Return True
    End Function

    ''' <summary>
    ''' Crea una cartella sul server,
    ''' effettuando il login con il nome utente e la password
    ''' specificati, sul server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI della cartella sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns><c>True</c> nel caso in cui la cartella sia stata creata
    ''' correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPCreaCartella(serverUri As String, username As String, password As String) As Boolean
        Return FTPCreaCartella(New Uri(serverUri), username, password)
    End Function

    ''' <summary>
    ''' Crea una cartella sul server,
    ''' effettuando il login con il nome utente e la password
    ''' specificati, sul server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI della cartella sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns><c>True</c> nel caso in cui la cartella sia stata creata
    ''' correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPCreaCartella(serverUri As Uri, username As String, password As String) As Boolean
        Dim resp As Net.FtpWebResponse = FTPOttieniRisposta(serverUri, username, password, Net.WebRequestMethods.Ftp.MakeDirectory)
        If resp Is Nothing Then Return False
        resp.Close()
        Return True
    End Function

    ''' <summary>
    ''' Cancella una cartella sul server,
    ''' effettuando il login con il nome utente e la password
    ''' specificati, sul server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI della cartella sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns><c>True</c> nel caso in cui la cartella sia stata cancellata
    ''' correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPCancellaCartella(serverUri As String, username As String, password As String) As Boolean
        Return FTPCancellaCartella(New Uri(serverUri), username, password)
    End Function

    ''' <summary>
    ''' Cancella una cartella sul server,
    ''' effettuando il login con il nome utente e la password
    ''' specificati, sul server FTP.
    ''' </summary>
    ''' <param name="serverUri">URI della cartella sul server.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <returns><c>True</c> nel caso in cui la cartella sia stata cancellata
    ''' correttamente, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function FTPCancellaCartella(serverUri As Uri, username As String, password As String) As Boolean
        Dim resp As Net.FtpWebResponse = FTPOttieniRisposta(serverUri, username, password, Net.WebRequestMethods.Ftp.RemoveDirectory)
        If resp Is Nothing Then Return False
        resp.Close()
        Return True
    End Function

    ''' <summary>
    ''' Ottiene un oggetto <c>System.Net.FtpWebRequest</c>
    ''' per le operazioni successive, effettuando il login
    ''' con il nome utente e la password specificati.
    ''' </summary>
    ''' <param name="serverUri">URI della cartella o del file.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <param name="method">Metodo di accesso.</param>
    ''' <returns>Oggetto <c>System.Net.FtpWebRequest</c>.</returns>
    ''' <remarks></remarks>
    Private Function FTPOttieniRichiesta(serverUri As Uri, username As String, password As String, method As String) As Net.FtpWebRequest
        If serverUri.Scheme <> Uri.UriSchemeFtp Then Return Nothing
        Dim frq As Net.FtpWebRequest = Net.WebRequest.Create(serverUri)

        ' With an empty username, no credentials are set and the request keeps its default login.
        If username <> String.Empty Then frq.Credentials = New Net.NetworkCredential(username, password)

        frq.Method = method
        ' KeepAlive False closes the control connection after each request, so every call logs in
        ' again.
        frq.KeepAlive = False
        ' Binary mode moves the bytes unchanged, without any line-ending conversion.
        frq.UseBinary = True

        Return frq
    End Function

    ''' <summary>
    ''' Ottiene un oggetto <c>System.Net.FtpWebResponse</c>, effettuando il login
    ''' con il nome utente e la password specificati.
    ''' </summary>
    ''' <param name="serverUri">URI della cartella o del file.</param>
    ''' <param name="username">Nome utente da utilizzare per il login al server.</param>
    ''' <param name="password">Password da utilizzare per il login al server.</param>
    ''' <param name="method">Metodo di accesso.</param>
    ''' <returns>Oggetto <c>System.Net.FtpWebResponse</c>.</returns>
    ''' <remarks></remarks>
    Private Function FTPOttieniRisposta(serverUri As Uri, username As String, password As String, method As String) As Net.FtpWebResponse
        Dim frq As Net.FtpWebRequest = FTPOttieniRichiesta(serverUri, username, password, method)
        If frq Is Nothing Then Return Nothing
        Dim frp As Net.FtpWebResponse = Nothing

        Try
            ' Every failure, including a negative server reply such as "file not found", gives
            ' Nothing. Callers cannot tell a missing file from a lost connection.
            frp = frq.GetResponse()
        Catch ex As Exception
            Return Nothing
        End Try

        Return frp
    End Function

#End Region

#Region "Funzioni di ausilio per gestire file compressi Deflate e GZip"

    ''' <summary>
    ''' Comprimi un file utilizzando l'algoritmo Deflate.
    ''' </summary>
    ''' <param name="nomefile">Nome del file da comprimere.</param>
    ''' <param name="nomefilezip">Nome del file compresso.</param>
    ''' <remarks></remarks>
    Public Sub ZipComprimiFile(nomefile As String, nomefilezip As String)
        ' This is raw Deflate data with no header. It is not a .zip archive and can only be read
        ' back by ZipDecomprimiFileDeflate or a raw Deflate reader.
        ZipComprimiFileDeflate(nomefile, nomefilezip, 4096)
    End Sub

    ''' <summary>
    ''' Decomprimi un file utilizzando l'algoritmo Deflate.
    ''' </summary>
    ''' <param name="nomefilezip">Nome del file compresso.</param>
    ''' <param name="nomefile">Nome del file da decomprimere.</param>
    ''' <remarks></remarks>
    Public Sub ZipDecomprimiFile(nomefilezip As String, nomefile As String)
        ZipDecomprimiFileDeflate(nomefilezip, nomefile, 4096)
    End Sub

    ''' <summary>
    ''' Comprimi un file utilizzando l'algoritmo Deflate.
    ''' </summary>
    ''' <param name="nomefile">Nome del file da comprimere.</param>
    ''' <param name="nomefilezip">Nome del file compresso.</param>
    ''' <param name="db">Buffer da utilizzare.</param>
    ''' <remarks></remarks>
    Public Sub ZipComprimiFileDeflate(nomefile As String, nomefilezip As String, db As Integer)
        ' Get the stream of the source file.
        Using fsin As New IO.FileStream(nomefile, IO.FileMode.Open, _
                IO.FileAccess.Read, IO.FileShare.None, db)

            ' Prepare the compressed file.
            Using fsout As New IO.FileStream(nomefilezip, IO.FileMode.Create)

                ' Create the compression object.
                Using strmComp As New IO.Compression.DeflateStream( _
                        fsout, IO.Compression.CompressionMode.Compress)

                    ' Copy bytes from the source to the compressed file.
                    ' The bytes are compressed during this process.
                    Dim buff(db - 1) As Byte
                    ' db must be at least 1. FileStream rejects a buffer size of zero or less
                    ' before anything is read.
                    Dim br As Integer
                    Do
                        br = fsin.Read(buff, 0, buff.Length)
                        ' A Read that returns 0 marks the end of the source file. Shorter reads
                        ' before that are written as they come.
                        If br = 0 Then Exit Do
                        strmComp.Write(buff, 0, br)
                    Loop

                    ' Flush does not finish the compressed data. The final block is written only
                    ' when the Using block disposes strmComp, so the output file is complete only
                    ' after this method returns.
                    strmComp.Flush()
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Decomprimi un file utilizzando l'algoritmo Deflate.
    ''' </summary>
    ''' <param name="nomefilezip">Nome del file compresso.</param>
    ''' <param name="nomefile">Nome del file da decomprimere.</param>
    ''' <param name="db">Buffer da utilizzare.</param>
    ''' <remarks></remarks>
    Public Sub ZipDecomprimiFileDeflate(nomefilezip As String, nomefile As String, db As Integer)
        ' Create the destination file.
        Using _
            fsout As New IO.FileStream(nomefile, _
                IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None, db)
            ' The destination was already created or truncated above. A missing or invalid
            ' compressed file therefore still leaves an empty destination behind.
            Using fsin As New IO.FileStream(nomefilezip, IO.FileMode.Open)
                Using decompressStream As New IO.Compression.DeflateStream(fsin, _
                        IO.Compression.CompressionMode.Decompress)

                    Dim buff(db - 1) As Byte
                    Dim br As Integer
                    Do
                        br = decompressStream.Read(buff, 0, buff.Length)
                        If br = 0 Then Exit Do
                        fsout.Write(buff, 0, br)
                    Loop

                    fsout.Flush()
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Comprimi un file utilizzando l'algoritmo GZip.
    ''' </summary>
    ''' <param name="nomefile">Nome del file da comprimere.</param>
    ''' <param name="nomefilezip">Nome del file compresso.</param>
    ''' <param name="db">Buffer da utilizzare.</param>
    ''' <remarks></remarks>
    Public Sub ZipComprimiFileGZip(nomefile As String, nomefilezip As String, db As Integer)
        ' Get the stream of the source file.
        Using fsin As New IO.FileStream(nomefile, IO.FileMode.Open, _
                IO.FileAccess.Read, IO.FileShare.None, db)

            ' Prepare the compressed file.
            Using fsout As New IO.FileStream(nomefilezip, IO.FileMode.Create)

                ' Create the compression object.
                Using strmComp As New IO.Compression.GZipStream( _
                        fsout, IO.Compression.CompressionMode.Compress)

                    ' Copy bytes from the source to the compressed file.
                    ' The bytes are compressed during this process.
                    Dim buff(db - 1) As Byte
                    ' The GZip format adds a header and a checksum around the same Deflate data.
                    ' Its output cannot be read by the Deflate functions, and the Deflate output
                    ' cannot be read by these.
                    Dim br As Integer
                    Do
                        br = fsin.Read(buff, 0, buff.Length)
                        If br = 0 Then Exit Do
                        strmComp.Write(buff, 0, br)
                    Loop

                    strmComp.Flush()
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Decomprimi un file utilizzando l'algoritmo GZip.
    ''' </summary>
    ''' <param name="nomefilezip">Nome del file compresso.</param>
    ''' <param name="nomefile">Nome del file da decomprimere.</param>
    ''' <param name="db">Buffer da utilizzare.</param>
    ''' <remarks></remarks>
    Public Sub ZipDecomprimiFileGZip(nomefilezip As String, nomefile As String, db As Integer)
        ' Create the destination file.
        Using _
            fsout As New IO.FileStream(nomefile, _
                IO.FileMode.Create, IO.FileAccess.Write, IO.FileShare.None, db)
            Using fsin As New IO.FileStream(nomefilezip, IO.FileMode.Open)
                Using decompressStream As New IO.Compression.GZipStream( _
                        fsin, IO.Compression.CompressionMode.Decompress)

                    Dim buff(db - 1) As Byte
                    Dim br As Integer
                    Do
                        ' A checksum or format error in the compressed file throws here, after
                        ' part of the output may already have been written.
                        br = decompressStream.Read(buff, 0, buff.Length)
                        If br = 0 Then Exit Do
                        fsout.Write(buff, 0, br)
                    Loop

                    fsout.Flush()
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Comprimi uno stream utilizzando l'algoritmo Deflate.
    ''' </summary>
    ''' <param name="inStream">Stream da comprimere.</param>
    ''' <param name="outStream">Stream compresso.</param>
    ''' <param name="db">Buffer da utilizzare.</param>
    ''' <remarks></remarks>
    Public Sub ZipComprimiStreamDeflate(inStream As IO.Stream, outStream As IO.Stream, db As Integer)
        ' Create the compression object.
        Using strmComp As New IO.Compression.DeflateStream(outStream, IO.Compression.CompressionMode.Compress)

            ' Copy bytes from the source to the compressed file.
            ' The bytes are compressed during this process.
            Dim buff(db - 1) As Byte
            ' With db set to 0 the buffer is empty and Read returns 0 at once, so nothing is
            ' compressed.
            Dim br As Integer
            Do
                br = inStream.Read(buff, 0, buff.Length)
                If br = 0 Then Exit Do
                strmComp.Write(buff, 0, br)
            Loop

            ' Disposing strmComp at the end of the Using block writes the final block and also
            ' closes outStream. The caller cannot write to outStream afterwards.
            strmComp.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' Decomprimi uno stream utilizzando l'algoritmo Deflate.
    ''' </summary>
    ''' <param name="outStream">Stream decompresso.</param>
    ''' <param name="inStream">Stream da decomprimere.</param>
    ''' <param name="db">Buffer da utilizzare.</param>
    ''' <remarks></remarks>
    Public Sub ZipDecomprimiStreamDeflate(outStream As IO.Stream, inStream As IO.Stream, db As Integer)
        ' Disposing decompressStream also closes inStream. outStream stays open and is only
        ' flushed.
        Using decompressStream As New IO.Compression.DeflateStream(inStream, _
                IO.Compression.CompressionMode.Decompress)

            Dim buff(db - 1) As Byte
            Dim br As Integer
            Do
                br = decompressStream.Read(buff, 0, buff.Length)
                If br = 0 Then Exit Do
                outStream.Write(buff, 0, br)
            Loop

            outStream.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' Comprimi uno stream utilizzando l'algoritmo GZip.
    ''' </summary>
    ''' <param name="inStream">Stream da comprimere.</param>
    ''' <param name="outStream">Stream compresso.</param>
    ''' <param name="db">Buffer da utilizzare.</param>
    ''' <remarks></remarks>
    Public Sub ZipComprimiStreamGZip(inStream As IO.Stream, outStream As IO.Stream, db As Integer)
        ' Create the compression object.
        Using strmComp As New IO.Compression.GZipStream(outStream, IO.Compression.CompressionMode.Compress)

            ' Copy bytes from the source to the compressed file.
            ' The bytes are compressed during this process.
            Dim buff(db - 1) As Byte
            Dim br As Integer
            Do
                br = inStream.Read(buff, 0, buff.Length)
                If br = 0 Then Exit Do
                strmComp.Write(buff, 0, br)
            Loop

            ' Disposing the GZip stream writes the trailer and closes outStream as well.
            strmComp.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' Decomprimi uno stream utilizzando l'algoritmo GZip.
    ''' </summary>
    ''' <param name="outStream">Stream decompresso.</param>
    ''' <param name="inStream">Stream da decomprimere.</param>
    ''' <param name="db">Buffer da utilizzare.</param>
    ''' <remarks></remarks>
    Public Sub ZipDecomprimiStreamGZip(outStream As IO.Stream, inStream As IO.Stream, db As Integer)
        Using decompressStream As New IO.Compression.GZipStream(inStream, _
                IO.Compression.CompressionMode.Decompress)

            Dim buff(db - 1) As Byte
            Dim br As Integer
            Do
                br = decompressStream.Read(buff, 0, buff.Length)
                If br = 0 Then Exit Do
                outStream.Write(buff, 0, br)
            Loop

            outStream.Flush()
        End Using
    End Sub

#End Region

#Region "Funzioni di ausilio per leggere le configurazioni e le impostazioni"

#Region "Sezione AppSettings"

    ''' <summary>
    ''' Legge una chiave dalla sezione &lt;appSettings&gt;
    ''' del file .config rappresentato da <c>System.Configuration.Configuration</c>.
    ''' </summary>
    ''' <param name="chiave">Nome della chiave.</param>
    ''' <returns>Il valore della chiave oppure <c>Nothing</c> nel caso in cui si verifichi un errore
    ''' oppure la chiave non esista.</returns>
    ''' <remarks>Se il file .config non è associato ad un utente è l'equivalente della funzione <c>System.Configuration.ConfigurationManager.AppSettings.Get(chiave)</c>.</remarks>
    Public Function CfgLeggiAppSettings(ByVal chiave As String) As String
        Dim apps As Collections.Specialized.NameValueCollection = Nothing
        Try
            ' Reading AppSettings throws when the executable's .config file is malformed. A key
            ' that is absent gives Nothing through Get.
            apps = System.Configuration.ConfigurationManager.AppSettings
        Catch ex As Exception
            Return Nothing
        End Try
        Return apps.Get(chiave)
    End Function

#End Region

#Region "Gruppo Sezioni e Sezione"

#Region "Gruppo Sezioni"

    ''' <summary>
    ''' Legge un gruppo di sezioni dal file .config rappresentato da
    ''' <c>System.Configuration.Configuration</c>.
    ''' </summary>
    ''' <param name="config">Oggetto <c>System.Configuration.Configuration</c>
    ''' da utilizzare per vedere il gruppo di sezioni.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <returns>Oggetto <c>System.Configuration.ConfigurationSectionGroup</c>
    ''' contenente il gruppo di sezioni oppure <c>Nothing</c> nel caso in cui si verifichi un errore
    ''' oppure il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgLeggiGruppoSezioni(ByVal config As System.Configuration.Configuration, ByVal nomegruppo As String) As System.Configuration.ConfigurationSectionGroup
        ' A config of Nothing throws here. The other overloads pass only a configuration they have
        ' just opened.
        Return config.SectionGroups.Item(nomegruppo)
    End Function

    ''' <summary>
    ''' Legge un gruppo di sezioni dal file .config legato
    ''' all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <returns>Oggetto <c>System.Configuration.ConfigurationSectionGroup</c>
    ''' contenente il gruppo di sezioni oppure <c>Nothing</c> nel caso in cui si verifichi un errore
    ''' oppure il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgLeggiGruppoSezioni(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String) As System.Configuration.ConfigurationSectionGroup
        Dim cfg As System.Configuration.Configuration = Nothing
        Try
            ' ConfigurationUserLevel.None opens the .config file next to the executable. The
            ' PerUser levels open the user.config file for the current user.
            cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        Catch ex As Exception
            Return Nothing
        End Try
        Return CfgLeggiGruppoSezioni(cfg, nomegruppo)
    End Function

    ''' <summary>
    ''' Legge un gruppo di sezioni dal file .config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <returns>Oggetto <c>System.Configuration.ConfigurationSectionGroup</c>
    ''' contenente il gruppo di sezioni oppure <c>Nothing</c> nel caso in cui si verifichi un errore
    ''' oppure il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgLeggiGruppoSezioni(ByVal nomegruppo As String) As System.Configuration.ConfigurationSectionGroup
        Return CfgLeggiGruppoSezioni(System.Configuration.ConfigurationUserLevel.None, nomegruppo)
    End Function

#End Region

#Region "Sezione"

    ''' <summary>
    ''' Legge una sezione dal file .config rappresentato da <c>System.Configuration.Configuration</c>.
    ''' </summary>
    ''' <param name="config">Oggetto <c>System.Configuration.Configuration</c> da utilizzare per vedere il gruppo di sezioni.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <returns>Oggetto <c>System.Configuration.ConfigurationSection</c> contenente la sezione oppure <c>Nothing</c> nel caso in cui si verifichi un errore
    ''' oppure la sezione o il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgLeggiSezione(ByVal config As System.Configuration.Configuration, ByVal nomegruppo As String, ByVal nomesezione As String) As System.Configuration.ConfigurationSection
        Dim cg As System.Configuration.ConfigurationSectionGroup = CfgLeggiGruppoSezioni(config, nomegruppo)
        If cg Is Nothing Then Return Nothing
        Return cg.Sections.Get(nomesezione)
    End Function

    ''' <summary>
    ''' Legge una sezione dal file .config legato all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <returns>Oggetto <c>System.Configuration.ConfigurationSection</c> contenente la sezione oppure <c>Nothing</c> nel caso in cui si verifichi un errore
    ''' oppure la sezione o il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgLeggiSezione(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String, ByVal nomesezione As String) As System.Configuration.ConfigurationSection
        Dim cg As System.Configuration.ConfigurationSectionGroup = CfgLeggiGruppoSezioni(liv, nomegruppo)
        If cg Is Nothing Then Return Nothing
        Return cg.Sections.Get(nomesezione)
    End Function

    ''' <summary>
    ''' Legge una sezione dal file .config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <returns>Oggetto <c>System.Configuration.ConfigurationSection</c> contenente la sezione oppure <c>Nothing</c> nel caso in cui si verifichi un errore
    ''' oppure la sezione o il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgLeggiSezione(ByVal nomegruppo As String, ByVal nomesezione As String) As System.Configuration.ConfigurationSection
        Return CfgLeggiSezione(System.Configuration.ConfigurationUserLevel.None, nomegruppo, nomesezione)
    End Function

#End Region

#End Region

#Region "Valore in gruppo di sezioni e sezione"

    ''' <summary>
    ''' Legge il valore associato alla chiave nella sezione compresa all'interno di un gruppo di sezioni
    ''' contenuto nel file .config legato all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni in cui si trova la sezione.</param>
    ''' <param name="nomesezione">Nome della sezione in cui si trova la chiave da leggere.</param>
    ''' <param name="nomechiave">Nome della chiave da leggere.</param>
    ''' <returns>Valore associato alla chiave oppure <c>Nothing</c> nel caso in cui si verifichi un errore
    ''' oppure la sezione o il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgLeggiValore(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String, ByVal nomesezione As String, ByVal nomechiave As String) As Object
        Dim ps As System.Configuration.PropertyInformation
        Dim cs As System.Configuration.ConfigurationSection = CfgLeggiSezione(liv, nomegruppo, nomesezione)

        If cs Is Nothing Then Return Nothing
        ' nomechiave must name a property declared by the section class, not just an attribute
        ' that happens to appear in the file.
        ps = cs.ElementInformation.Properties.Item(nomechiave)
        If ps Is Nothing Then Return Nothing

        Return ps.Value
    End Function

    ''' <summary>
    ''' Legge il valore associato alla chiave nella sezione compresa all'interno di un gruppo di sezioni
    ''' contenuto nel file .config indipendente dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni in cui si trova la sezione.</param>
    ''' <param name="nomesezione">Nome della sezione in cui si trova la chiave da leggere.</param>
    ''' <param name="nomechiave">Nome della chiave da leggere.</param>
    ''' <returns>Valore associato alla chiave oppure <c>Nothing</c> nel caso in cui si verifichi un errore
    ''' oppure la sezione o il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgLeggiValore(ByVal nomegruppo As String, ByVal nomesezione As String, ByVal nomechiave As String) As Object
        Return CfgLeggiValore(System.Configuration.ConfigurationUserLevel.None, nomegruppo, nomesezione, nomechiave)
    End Function

#End Region

#End Region

#Region "Funzioni di ausilio per impostare le configurazioni e le impostazioni"

#Region "Valore in gruppo di sezioni e sezione"

    ''' <summary>
    ''' Scrive il valore associato alla chiave nella sezione compresa all'interno di un gruppo di sezioni
    ''' contenuto nel file .config legato all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni in cui si trova la sezione.</param>
    ''' <param name="nomesezione">Nome della sezione in cui si trova la chiave da scrivere.</param>
    ''' <param name="nomechiave">Nome della chiave da scrivere.</param>
    ''' <param name="valore">Valore da associare alla chiave.</param>
    ''' <returns><c>True</c> nel caso in cui il valore sia stato modificato o aggiunto, <c>False</c> nel caso in cui si verifichi un errore
    ''' oppure la sezione o il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgScriviValore(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String, ByVal nomesezione As String, ByVal nomechiave As String, ByVal valore As Object) As Boolean
        Dim cfg As System.Configuration.Configuration = Nothing
        Try
            cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        Catch ex As Exception
            Return False
        End Try

        Dim ps As System.Configuration.PropertyInformation
        Dim cs As System.Configuration.ConfigurationSection
        Dim gs As System.Configuration.ConfigurationSectionGroup
        ' Only the opening is guarded. A Save that throws, for example on a file the process
        ' cannot write, reaches the caller instead of giving False.
        gs = cfg.GetSectionGroup(nomegruppo)
        If gs Is Nothing Then Return False
        cs = gs.Sections.Get(nomesezione)
        If cs Is Nothing Then Return False
        ps = cs.ElementInformation.Properties.Item(nomechiave)
        If ps Is Nothing Then Return False

        ps.Value = valore
        ' Full with True writes every section and every property, defaults included, not only the
        ' values that changed.
        cfg.Save(System.Configuration.ConfigurationSaveMode.Full, True)

        Return True
    End Function

    ''' <summary>
    ''' Scrive il valore associato alla chiave nella sezione compresa all'interno di un gruppo di sezioni
    ''' contenuto nel file .config indipendente dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni in cui si trova la sezione.</param>
    ''' <param name="nomesezione">Nome della sezione in cui si trova la chiave da scrivere.</param>
    ''' <param name="nomechiave">Nome della chiave da scrivere.</param>
    ''' <param name="valore">Valore da associare alla chiave.</param>
    ''' <returns><c>True</c> nel caso in cui il valore sia stato modificato o aggiunto, <c>False</c> nel caso in cui si verifichi un errore
    ''' oppure la sezione o il gruppo non esista.</returns>
    ''' <remarks></remarks>
    Public Function CfgScriviValore(ByVal nomegruppo As String, ByVal nomesezione As String, ByVal nomechiave As String, ByVal valore As Object) As Boolean
        Return CfgScriviValore(System.Configuration.ConfigurationUserLevel.None, nomegruppo, nomesezione, nomechiave, valore)
    End Function

#End Region

#End Region

#Region "Funzioni di ausilio per gestire il dimensionamento delle configurazioni e le impostazioni"

#Region "Gruppo Sezioni e Sezione"

#Region "Gruppo Sezioni"

#Region "Verifica esistenza"

    ''' <summary>
    ''' Verifica che esista un gruppo di sezioni da file .config legato
    ''' all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <returns><c>True</c> se il gruppo di sezioni esiste, <c>False</c> nel caso in cui il gruppo non esista oppure
    ''' si verifichi un errore.</returns>
    ''' <remarks></remarks>
    Public Function CfgEsisteGruppoSezioni(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String) As Boolean
        Dim cfg As System.Configuration.Configuration = Nothing
        Try
            cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        Catch ex As Exception
            Return False
        End Try

        Try
            If cfg.SectionGroups.Item(nomegruppo) Is Nothing Then Return False
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Verifica che esista un gruppo di sezioni da file .config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <returns><c>True</c> se il gruppo di sezioni esiste, <c>False</c> nel caso in cui il gruppo non esista oppure
    ''' si verifichi un errore.</returns>
    ''' <remarks></remarks>
    Public Function CfgEsisteGruppoSezioni(ByVal nomegruppo As String) As Boolean
        Return CfgEsisteGruppoSezioni(System.Configuration.ConfigurationUserLevel.None, nomegruppo)
    End Function

#End Region

#Region "Crea"

    ''' <summary>
    ''' Crea o modifica un gruppo di sezioni da file .config legato
    ''' all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <typeparam name="T">Classe del gruppo di sezioni.</typeparam>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <returns><c>True</c> se il gruppo di sezioni è stato creato o modificato, <c>False</c> nel caso in cui si verifichi un errore.</returns>
    ''' <remarks></remarks>
    Public Function CfgCreaGruppoSezioni(Of T As {System.Configuration.ConfigurationSectionGroup, New})(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String) As Boolean
        ' This open is outside the Try, so a malformed .config throws instead of giving False. An
        ' existing group gives True without any change.
        Dim cfg As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)

        Try
            If cfg.SectionGroups.Item(nomegruppo) Is Nothing Then
                Dim sc As New T
                cfg.SectionGroups.Add(nomegruppo, sc)
                ' ForceDeclaration keeps the group in configSections even while it holds no
                ' sections, so an empty group survives the save.
                sc.ForceDeclaration(True)
                cfg.Save(System.Configuration.ConfigurationSaveMode.Full)
                ' Mono writes the empty group as <sectionGroup ... /> and cannot read that back
                ' (the next start fails on the whole file): the element is closed in full.
                Dim testo As String = System.IO.File.ReadAllText(cfg.FilePath)
                System.IO.File.WriteAllText(cfg.FilePath, System.Text.RegularExpressions.Regex.Replace(testo, "(<sectionGroup name=""" & nomegruppo & """[^>]*?)\s*/>", "$1></sectionGroup>"))
            End If
        Catch ex As Exception
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Crea o modifica un gruppo di sezioni da file.config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <typeparam name="T">Classe del gruppo di sezioni.</typeparam>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <returns><c>True</c> se il gruppo di sezioni è stato creato o modificato, <c>False</c> nel caso in cui si verifichi un errore.</returns>
    ''' <remarks></remarks>
    Public Function CfgCreaGruppoSezioni(Of T As {System.Configuration.ConfigurationSectionGroup, New})(ByVal nomegruppo As String) As Boolean
        Return CfgCreaGruppoSezioni(Of T)(System.Configuration.ConfigurationUserLevel.None, nomegruppo)
    End Function

#End Region

#Region "Elimina"

    ''' <summary>
    ''' Elimina un gruppo di sezioni dal file .config legato all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <remarks></remarks>
    Public Sub CfgEliminaGruppoSezioni(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String)
        Dim cfg As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        Dim cs As System.Configuration.ConfigurationSectionGroup
        With cfg.SectionGroups
            cs = .Get(nomegruppo)
        End With
        ' A group that does not exist is skipped silently, and nothing is saved.
        If cs IsNot Nothing Then
            cfg.SectionGroups.Remove(nomegruppo)
            cfg.Save(System.Configuration.ConfigurationSaveMode.Full)
        End If
    End Sub

    ''' <summary>
    ''' Elimina un gruppo di sezioni dal file .config indipendente dall'utente 
    ''' <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <remarks></remarks>
    Public Sub CfgEliminaGruppoSezioni(ByVal nomegruppo As String)
        CfgEliminaGruppoSezioni(System.Configuration.ConfigurationUserLevel.None, nomegruppo)
    End Sub

#End Region

#End Region

#Region "Sezione"

#Region "Verifica esistenza"

    ''' <summary>
    ''' Verifica che esista una sezione da file .config legato
    ''' all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <returns><c>True</c> se esiste, <c>False</c> nel caso in cui il gruppo di sezioni non esista oppure
    ''' la sezione non esista oppure si verifichi un errore.</returns>
    ''' <remarks></remarks>
    Public Function CfgEsisteSezioneInGruppo(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String, ByVal nomesezione As String) As Boolean
        Dim cfg As System.Configuration.Configuration = Nothing
        Try
            cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        Catch ex As Exception
            Return False
        End Try
        ' Each step is checked on its own. A missing level, as well as an error, gives False.
        If cfg Is Nothing Then Return False
        Dim gsc As System.Configuration.ConfigurationSectionGroupCollection = Nothing
        Try
            gsc = cfg.SectionGroups
        Catch ex As Exception
            Return False
        End Try
        If gsc Is Nothing Then Return False
        Dim gs As System.Configuration.ConfigurationSectionGroup = Nothing
        Try
            gs = gsc.Get(nomegruppo)
        Catch ex As Exception
            Return False
        End Try
        If gs Is Nothing Then Return False
        Dim s As System.Configuration.ConfigurationSection = Nothing
        Try
            s = gs.Sections.Get(nomesezione)
        Catch ex As Exception
            Return False
        End Try
        If s Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Verifica che esista una sezione da file.config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <returns><c>True</c> se esiste, <c>False</c> nel caso in cui il gruppo di sezioni non esista oppure
    ''' la sezione non esista oppure si verifichi un errore.</returns>
    ''' <remarks></remarks>
    Public Function CfgEsisteSezioneInGruppo(ByVal nomegruppo As String, ByVal nomesezione As String) As Boolean
        Return CfgEsisteSezioneInGruppo(System.Configuration.ConfigurationUserLevel.None, nomegruppo, nomesezione)
    End Function

#End Region

#Region "Crea"

    ''' <summary>
    ''' Crea o modifica una sezione da file .config legato all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <typeparam name="T">Classe della sezione.</typeparam>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <remarks></remarks>
    Public Sub CfgCreaSezioneInGruppo(Of T As {System.Configuration.ConfigurationSection, New})(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String, ByVal nomesezione As String)
        Dim cfg As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        Dim cg As System.Configuration.ConfigurationSectionGroup
        With cfg.SectionGroups
            cg = .Get(nomegruppo)
        End With
        ' cg is Nothing if the group does not exist, and this line then throws. The group must be
        ' created first, for example with CfgCreaGruppoSezioni.
        If cg.Sections.Get(nomesezione) Is Nothing Then
            Dim cs As New T
            cg.Sections.Add(nomesezione, cs)
            ' ForceSave writes the section even when all its values are still the defaults.
            ' Without it, a new empty section would not appear in the file.
            cs.SectionInformation.ForceSave = True
            cfg.Save(System.Configuration.ConfigurationSaveMode.Full)
        End If
    End Sub

    ''' <summary>
    ''' Crea o modifica una sezione da file .config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <typeparam name="T">Classe della sezione.</typeparam>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <remarks></remarks>
    Public Sub CfgCreaSezioneInGruppo(Of T As {System.Configuration.ConfigurationSection, New})(ByVal nomegruppo As String, ByVal nomesezione As String)
        CfgCreaSezioneInGruppo(Of T)(System.Configuration.ConfigurationUserLevel.None, nomegruppo, nomesezione)
    End Sub

#End Region

#Region "Elimina"

    ''' <summary>
    ''' Elimina una sezione dal file .config legato all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <remarks></remarks>
    Public Sub CfgEliminaSezioneDaGruppo(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String, ByVal nomesezione As String)
        Dim cfg As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        Dim cg As System.Configuration.ConfigurationSectionGroup
        With cfg.SectionGroups
            cg = .Get(nomegruppo)
        End With
        ' This also needs an existing group. A missing section is a no-op.
        If cg.Sections.Get(nomesezione) IsNot Nothing Then
            cg.Sections.Remove(nomesezione)
            cfg.Save(System.Configuration.ConfigurationSaveMode.Full)
        End If
    End Sub

    ''' <summary>
    ''' Elimina una sezione dal file .config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <remarks></remarks>
    Public Sub CfgEliminaSezioneDaGruppo(ByVal nomegruppo As String, ByVal nomesezione As String)
        CfgEliminaSezioneDaGruppo(System.Configuration.ConfigurationUserLevel.None, nomegruppo, nomesezione)
    End Sub

#End Region

#Region "Sostituzione"

    ''' <summary>
    ''' Sostituisce una sezione in un file .config legato
    ''' all'utente <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <param name="sezione">Sezione da sostituire.</param>
    ''' <param name="soloesi">Se è settato a <c>True</c> e la sezione non esiste il nuovo valore
    ''' non viene aggiunto nel file.</param>
    ''' <remarks></remarks>
    Public Sub CfgSostituisciSezioneInGruppo(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomegruppo As String, ByVal nomesezione As String, ByVal sezione As System.Configuration.ConfigurationSection, ByVal soloesi As Boolean)
        Dim cfg As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        Dim cg As System.Configuration.ConfigurationSectionGroup
        With cfg.SectionGroups
            cg = .Get(nomegruppo)
        End With
        ' The old section is removed and the new one added under the same name in the same
        ' configuration, and both changes are written by one Save.
        If cg.Sections.Get(nomesezione) IsNot Nothing Then
            cg.Sections.Remove(nomesezione)
        Else
            ' With soloesi True, a section that does not exist yet is not added, and nothing is
            ' saved.
            If soloesi Then
                Exit Sub
            End If
        End If
        cg.Sections.Add(nomesezione, sezione)
        sezione.SectionInformation.ForceSave = True
        cfg.Save(System.Configuration.ConfigurationSaveMode.Full)
    End Sub

    ''' <summary>
    ''' Sostituisce una sezione in un file .config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomegruppo">Nome del gruppo di sezioni.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <param name="sezione">Sezione da sostituire.</param>
    ''' <param name="soloesi">Se è settato a <c>True</c> e la sezione non esiste il nuovo valore
    ''' non viene aggiunto nel file.</param>
    ''' <remarks></remarks>
    Public Sub CfgSostituisciSezioneInGruppo(ByVal nomegruppo As String, ByVal nomesezione As String, ByVal sezione As System.Configuration.ConfigurationSection, ByVal soloesi As Boolean)
        CfgSostituisciSezioneInGruppo(System.Configuration.ConfigurationUserLevel.None, nomegruppo, nomesezione, sezione, soloesi)
    End Sub

#End Region

#End Region

#End Region

#Region "Sezioni Isolate"

#Region "Verifica esistenza"

    ''' <summary>
    ''' Verifica che esista una sezione da file .config legato
    ''' all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <returns><c>True</c> se la sezione esiste, <c>False</c> nel caso in cui la sezione non esista oppure
    ''' si verifichi un errore.</returns>
    ''' <remarks></remarks>
    Public Function CfgEsisteSezioneIsolata(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomesezione As String) As Boolean
        Dim cfg As System.Configuration.Configuration = Nothing
        Try
            cfg = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        Catch ex As Exception
            Return False
        End Try
        ' Only sections at the top level are looked up here. A section nested in a group is not
        ' found by this name.
        If cfg.Sections.Item(nomesezione) Is Nothing Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Verifica che esista una sezione da file.config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <returns><c>True</c> se la sezione esiste, <c>False</c> nel caso in cui la sezione non esista oppure
    ''' si verifichi un errore.</returns>
    ''' <remarks></remarks>
    Public Function CfgEsisteSezioneIsolata(ByVal nomesezione As String) As Boolean
        Return CfgEsisteSezioneIsolata(System.Configuration.ConfigurationUserLevel.None, nomesezione)
    End Function

#End Region

#Region "Crea"

    ''' <summary>
    ''' Crea o modifica una sezione da file .config legato all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <typeparam name="T">Classe della sezione.</typeparam>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <remarks></remarks>
    Public Sub CfgCreaSezioneIsolata(Of T As {System.Configuration.ConfigurationSection, New})(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomesezione As String)
        Dim cfg As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        ' An existing section is left untouched, so this only creates and never modifies.
        If cfg.Sections.Item(nomesezione) Is Nothing Then
            Dim cs As New T
            cfg.Sections.Add(nomesezione, cs)
            cs.SectionInformation.ForceSave = True
            cfg.Save(System.Configuration.ConfigurationSaveMode.Full)
        End If
    End Sub

    ''' <summary>
    ''' Crea o modifica una sezione da file .config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <typeparam name="T">Classe della sezione.</typeparam>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <remarks></remarks>
    Public Sub CfgCreaSezioneIsolata(Of T As {System.Configuration.ConfigurationSection, New})(ByVal nomesezione As String)
        CfgCreaSezioneIsolata(Of T)(System.Configuration.ConfigurationUserLevel.None, nomesezione)
    End Sub

#End Region

#Region "Elimina"

    ''' <summary>
    ''' Elimina una sezione dal file .config legato all'utente
    ''' <c>nomeazienda\nomeapplicazione\Versione\user.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="liv">Livello dell'utente a cui associare il file .config.</param>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <remarks></remarks>
    Public Sub CfgEliminaSezioneIsolata(ByVal liv As System.Configuration.ConfigurationUserLevel, ByVal nomesezione As String)
        Dim cfg As System.Configuration.Configuration = System.Configuration.ConfigurationManager.OpenExeConfiguration(liv)
        ' A section that does not exist is skipped silently.
        If cfg.Sections.Item(nomesezione) IsNot Nothing Then
            cfg.Sections.Remove(nomesezione)
            cfg.Save(System.Configuration.ConfigurationSaveMode.Full)
        End If
    End Sub

    ''' <summary>
    ''' Elimina una sezione dal file .config indipendente
    ''' dall'utente <c>nomeazienda\nomeapplicazione_percorso_applicazione.exe.config</c>.
    ''' Per visualizzare tale file è necessario aprire Risorse del Computer->menù "Strumenti"-> "Opzioni Cartella"->linguetta "Visiona"
    ''' e anche spuntare la voce "Visualizza i file e le cartelle nascosti", sotto il menù "File o cartelle nascosti".
    ''' </summary>
    ''' <param name="nomesezione">Nome della sezione.</param>
    ''' <remarks></remarks>
    Public Sub CfgEliminaSezioneIsolata(ByVal nomesezione As String)
        CfgEliminaSezioneIsolata(System.Configuration.ConfigurationUserLevel.None, nomesezione)
    End Sub

#End Region

#End Region

#End Region

#Region "Funzioni di ausilio per la Gestione delle Finesta di Dilago Standard"

#Region "File System"

#Region "Relazioni"

    ''' <summary>
    ''' Imposta la finestra di dialogo di salvataggio delle relazioni e attende la selezione del file.
    ''' </summary>
    ''' <param name="dlg">Oggetto <c>System.Windows.Forms.SaveFileDialog</c> da utilizzare per la selezione.</param>
    ''' <param name="tit">Titolo della finestra di dialogo.</param>
    ''' <param name="nomedir">Stringa di percorso da assegnare alla proprietà <c>System.Windows.Forms.FileDialog.InitialDirectory</c>.</param>
    ''' <param name="inifile">Stringa di caratteri da assegnare alla proprietà <c>System.Windows.Forms.FileDialog.FileName</c> per il file di inizio.</param>
    ''' <param name="nomefile">Riferimento ad una variabile di tipo <c>System.String</c> che conterrà il nome del file, se esso esiste.</param>
    ''' <returns><c>True</c> nel caso in cui l'utente abbia scelto un file, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function ImpostaSalvaRelazione(dlg As SaveFileDialog, tit As String, nomedir As String, inifile As String, ByRef nomefile As String) As Boolean
        dlg.AddExtension = True
        dlg.Filter = "File RTF (*.rtf)|*.rtf|File HTML (*.html)|*.html|File WordML 2003 (*.xml)|*.xml|File di Word (*.doc)|*.doc|File di testo (*.txt)|*.txt|File XML (*.xml)|*.xml"
        dlg.DefaultExt = "html"
        dlg.FilterIndex = 1
        dlg.InitialDirectory = nomedir
        dlg.FileName = inifile
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' FilterIndex counts from 1 in the order of the Filter string. The sixth entry, plain
            ' XML, is refused even though the third entry uses the same *.xml pattern.
            Select Case dlg.FilterIndex
                Case 1, 2, 3, 4, 5
                    nomefile = dlg.FileName
                Case Else
                    Dim est As String = IO.Path.GetExtension(dlg.FileName).ToLower()
                    ' On refusal nomefile is left unchanged, and the dialog is not shown again.
                    MessageBox.Show("Formato non riconoscito: """ & est & """.", tit, MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return False
            End Select

            Return True
        Else
            ' Cancelling clears nomefile. The open dialogs below leave it unchanged instead.
            nomefile = String.Empty
            Return False
        End If
    End Function

#End Region

#Region "DXF"

    ''' <summary>
    ''' Imposta la finestra di dialogo di apertura dei file DXF e attende la selezione del file da aprire.
    ''' </summary>
    ''' <param name="dlg">Oggetto <c>System.Windows.Forms.OpenFileDialog</c> da utilizzare per la selezione.</param>
    ''' <param name="nomedir">Stringa di percorso da assegnare alla proprietà <c>System.Windows.Forms.FileDialog.InitialDirectory</c>
    ''' dell'oggetto <c>System.Windows.Forms.OpenFileDialog</c>.</param>
    ''' <param name="nomefile">Riferimento ad una variabile di tipo <c>System.String</c> che conterrà il nome del file, se esso esiste.</param>
    ''' <returns><c>True</c> nel caso in cui l'utente abbia scelto un file, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function ImpostaApriDXF(dlg As OpenFileDialog, nomedir As String, ByRef nomefile As String) As Boolean
        dlg.Filter = "File DXF (*.dxf)|*.dxf|Tutti i file (*.*)|*.*"
        dlg.FilterIndex = 1
        dlg.DefaultExt = "dxf"
        dlg.InitialDirectory = nomedir
        ' The pattern in the name box shows only matching files when the dialog opens. On cancel
        ' nomefile keeps the value it had.
        dlg.FileName = "*.dxf"
        If dlg.ShowDialog = DialogResult.OK Then
            nomefile = dlg.FileName
            Return True
        End If
        Return False
    End Function

#End Region

#Region "MBA"

    ''' <summary>
    ''' Imposta la finestra di dialogo di apertura dei file MBA e attende la selezione del file da aprire.
    ''' </summary>
    ''' <param name="dlg">Oggetto <c>System.Windows.Forms.OpenFileDialog</c> da utilizzare per la selezione.</param>
    ''' <param name="nomedir">Stringa di percorso da assegnare alla proprietà <c>System.Windows.Forms.FileDialog.InitialDirectory</c>
    ''' dell'oggetto <c>System.Windows.Forms.OpenFileDialog</c>.</param>
    ''' <param name="nomefile">Riferimento ad una variabile di tipo <c>System.String</c> che conterrà il nome del file, se esso esiste.</param>
    ''' <returns><c>True</c> nel caso in cui l'utente abbia scelto un file, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function ImpostaApriMBA(dlg As OpenFileDialog, nomedir As String, ByRef nomefile As String) As Boolean
        dlg.Filter = "File MBA (*.mba)|*.mba|Tutti i file (*.*)|*.*"
        dlg.FilterIndex = 1
        dlg.DefaultExt = "mba"
        dlg.InitialDirectory = nomedir
        dlg.FileName = "*.mba"
        If dlg.ShowDialog = DialogResult.OK Then
            nomefile = dlg.FileName
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Imposta la finestra di dialogo di salvataggio dei DXF e attende la selezione del file.
    ''' </summary>
    ''' <param name="dlg">Oggetto <c>System.Windows.Forms.SaveFileDialog</c> da utilizzare per la selezione.</param>
    ''' <param name="nomedir">Stringa di percorso da assegnare alla proprietà <c>System.Windows.Forms.FileDialog.InitialDirectory</c>.</param>
    ''' <param name="inifile">Stringa di caratteri da assegnare alla proprietà <c>System.Windows.Forms.FileDialog.FileName</c> per il file di inizio.</param>
    ''' <param name="nomefile">Riferimento ad una variabile di tipo <c>System.String</c> che conterrà il nome del file, se esso esiste.</param>
    ''' <returns><c>True</c> nel caso in cui l'utente abbia scelto un file, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function ImpostaSalvaDXF(dlg As SaveFileDialog, nomedir As String, inifile As String, ByRef nomefile As String) As Boolean
        dlg.AddExtension = True
        dlg.Filter = "File DXF (*.dxf)|*.dxf"
        dlg.DefaultExt = "dxf"
        dlg.FilterIndex = 1
        dlg.InitialDirectory = nomedir
        dlg.FileName = inifile
        ' AddExtension with DefaultExt appends ".dxf" when the user types a name without an
        ' extension.
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomefile = dlg.FileName
            Return True
        Else
            nomefile = String.Empty
            Return False
        End If
    End Function

#End Region

#Region "JPG"

    ''' <summary>
    ''' Imposta la finestra di dialogo di salvataggio dei JPG e attende la selezione del file.
    ''' </summary>
    ''' <param name="dlg">Oggetto <c>System.Windows.Forms.SaveFileDialog</c> da utilizzare per la selezione.</param>
    ''' <param name="nomedir">Stringa di percorso da assegnare alla proprietà <c>System.Windows.Forms.FileDialog.InitialDirectory</c>.</param>
    ''' <param name="inifile">Stringa di caratteri da assegnare alla proprietà <c>System.Windows.Forms.FileDialog.FileName</c> per il file di inizio.</param>
    ''' <param name="nomefile">Riferimento ad una variabile di tipo <c>System.String</c> che conterrà il nome del file, se esso esiste.</param>
    ''' <returns><c>True</c> nel caso in cui l'utente abbia scelto un file, altrimenti <c>False</c>.</returns>
    ''' <remarks></remarks>
    Public Function ImpostaSalvaJpg(dlg As SaveFileDialog, nomedir As String, inifile As String, ByRef nomefile As String) As Boolean
        ' AddExtension with DefaultExt appends ".jpg" when the user types a name without an
        ' extension.
        dlg.AddExtension = True
        dlg.Filter = "File JPG (*.jpg)|*.jpg"
        dlg.DefaultExt = "jpg"
        dlg.FilterIndex = 1
        dlg.InitialDirectory = nomedir
        dlg.FileName = inifile
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            nomefile = dlg.FileName
            Return True
        Else
            nomefile = String.Empty
            Return False
        End If
    End Function

#End Region

#End Region

#End Region

End Module
