' Catches unhandled exceptions for the whole application and turns each one into a text report.
' After the user confirms in FrmSegnalazioneErrori, the report is saved to a file, written to the
' Windows Application event log and/or sent by e-mail, according to three switches. AttivaGestione
' attaches the handlers and DisattivaGestione detaches them, and m_evco makes repeated calls do
' nothing. Exceptions on the UI thread are reported through an asynchronous delegate call, while
' those raised as AppDomain.UnhandledException are reported at once. While the dialog is shown,
' the report is kept in InfoEccezioni, and the form is given this handler through
' ErrGestoreEccezioni. Empty path or mail settings fall back to built-in defaults.
Imports System.Threading
Imports System.Windows.Forms
Imports System.Text
Imports System.IO
Imports System.Reflection
Imports System.Diagnostics
Imports System.Runtime.Remoting.Messaging
Imports MideVan.FrmSegnalazioneErrori

Public Class AppGestoreEccezioni

  ''' <summary>
  ''' These three switches turn the file, event log and e-mail outputs on or off; the parameterless
  ''' constructor turns all three on.
  ''' </summary>
  Private m_sft As Boolean
  Private m_rel As Boolean
  Private m_iem As Boolean

  Private m_file_path As String
  Private m_file_append As Boolean

  Private m_email_to As String
  Private m_email_from As String
  Private m_email_server As String

  ''' <summary>
  ''' True while the handlers are attached.
  ''' </summary>
  Private m_evco As Boolean
  Private m_info_ecc As String


  Public Sub New()
    Me.New(True, True, True)
  End Sub


  ''' <summary>
  ''' The path and mail settings start empty, which means the Ecc* helpers use their defaults.
  ''' </summary>
  Public Sub New(ByVal sft As Boolean, _
                 ByVal rel As Boolean, _
                 ByVal iem As Boolean)

    m_sft = sft
    m_rel = rel
    m_iem = iem

    m_file_path = String.Empty
    m_file_append = False

    m_email_to = String.Empty
    m_email_from = String.Empty
    m_email_server = String.Empty

    m_evco = False
    m_info_ecc = String.Empty

  End Sub


  Public Property SalvaFile() As Boolean
    Get
      Return m_sft
    End Get
    Set(ByVal value As Boolean)
      m_sft = value
    End Set
  End Property

  Public Property RegistraEventLog() As Boolean
    Get
      Return m_rel
    End Get
    Set(ByVal value As Boolean)
      m_rel = value
    End Set
  End Property

  Public Property InviaEMail() As Boolean
    Get
      Return m_iem
    End Get
    Set(ByVal value As Boolean)
      m_iem = value
    End Set
  End Property

  Public Property FilePercorso() As String
    Get
      Return m_file_path
    End Get
    Set(ByVal value As String)
      m_file_path = value
    End Set
  End Property

  ''' <summary>
  ''' Passed to StreamWriter as its append flag: False replaces the file with each new report, and
  ''' True adds the report to the end.
  ''' </summary>
  Public Property FileContinua() As Boolean
    Get
      Return m_file_append
    End Get
    Set(ByVal value As Boolean)
      m_file_append = value
    End Set
  End Property

  Public Property EMailDestinatario() As String
    Get
      Return m_email_to
    End Get
    Set(ByVal value As String)
      m_email_to = value
    End Set
  End Property

  Public Property EMailMittente() As String
    Get
      Return m_email_from
    End Get
    Set(ByVal value As String)
      m_email_from = value
    End Set
  End Property

  Public Property EMailServer() As String
    Get
      Return m_email_server
    End Get
    Set(ByVal value As String)
      m_email_server = value
    End Set
  End Property

  ''' <summary>
  ''' Filled in by SegnalaEccezione before the dialog opens, and emptied after the outputs have run.
  ''' </summary>
  Public ReadOnly Property InfoEccezioni() As String
    Get
      Return m_info_ecc
    End Get
  End Property


  Public Sub AttivaGestione()
    If m_evco Then Return
    AddHandler Application.ThreadException, AddressOf OnThreadException
    ' CatchException sends UI-thread exceptions to ThreadException and not to the AppDomain event.
    ' The mode can only be set before the thread creates its first window, and this call is not
    ' guarded, so AttivaGestione must run before any form exists.
    Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
    ' Receives exceptions that ThreadException does not handle, such as those from other threads.
    AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
    m_evco = True
  End Sub

  Public Sub DisattivaGestione()
    If Not m_evco Then Return
    RemoveHandler Application.ThreadException, AddressOf OnThreadException
    ' Once this thread has created a window the mode can no longer change and the call throws; the
    ' mode then stays, and with the handlers removed the errors are no longer handled here.
    Try
      Application.SetUnhandledExceptionMode(UnhandledExceptionMode.Automatic)
    Catch ecc As InvalidOperationException
    End Try
    RemoveHandler AppDomain.CurrentDomain.UnhandledException, AddressOf OnUnhandledException
    m_evco = False
  End Sub

  Private Sub OnThreadException(sender As Object, e As ThreadExceptionEventArgs)
    Dim ecc As Exception = e.Exception
    Dim d As New SegnalaEccezioneDelegate(AddressOf SegnalaEccezione)
    ' BeginInvoke runs the report on a thread-pool thread so this handler returns to the message
    ' loop at once. The callback's EndInvoke completes that call, and any exception from
    ' SegnalaEccezione is thrown again there.
    d.BeginInvoke(ecc, AddressOf SegnalaEccezioneCallBack, Nothing)
    Trace.WriteLine("Si è verificato un errore non gestito - " & ecc.Message)
  End Sub

  Private Sub OnUnhandledException(sender As Object, e As UnhandledExceptionEventArgs)
    Dim ecc As Exception = CType(e.ExceptionObject, Exception)
    ' The runtime ends the process when this handler returns, so the report is made before that.
    SegnalaEccezione(ecc)
    Trace.WriteLine("Si è verificato un errore non gestito - " & ecc.Message)
  End Sub

  Private Sub SegnalaEccezioneCallBack(result As IAsyncResult)
    ' The AsyncResult gives back the delegate instance whose EndInvoke must be called for this
    ' call.
    Dim ar As AsyncResult = CType(result, AsyncResult)
    Dim d As SegnalaEccezioneDelegate = CType(ar.AsyncDelegate, SegnalaEccezioneDelegate)
    d.EndInvoke(result)
  End Sub


  Public Delegate Sub SegnalaEccezioneDelegate(ByVal ex As Exception)
  Private Sub SegnalaEccezione(ByVal ex As Exception)
    ' With all three outputs off, no report is built and no dialog is shown.
    If (Not (m_sft) AndAlso Not (m_rel) AndAlso Not (m_iem)) Then
      Return
    End If
    m_info_ecc = SegnalaEccezioneCreaInfo(ex)
    Dim ef As New FrmSegnalazioneErrori
    ef.ErrGestoreEccezioni = Me
    ' Cancel skips every output and leaves InfoEccezioni filled; any other result goes on.
    If ef.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
      Return
    End If
    ' Each output catches its own errors and returns False, so a failure in one does not stop the
    ' next.
    If (m_sft) Then EccSalvaFile(m_info_ecc)
    If (m_rel) Then EccRegistraEventLog(m_info_ecc)
    If (m_iem) Then EccInviaEMail(m_info_ecc)
    m_info_ecc = String.Empty
  End Sub

  ''' <summary>
  ''' Label texts are padded to one width so the header values line up in a column. After the header
  ''' come the exception class, the message built by Err.StackCompletoEccezione, the stack trace and
  ''' the loaded modules.
  ''' </summary>
  Private Function SegnalaEccezioneCreaInfo(ByVal ex As Exception) As String
    Dim now As DateTime = DateTime.Now
    Dim sb As New StringBuilder()

    ' Day-first date with a 24-hour clock.
    sb.Append("Date:              ").Append(DateTime.Now.ToString("dd/MM/yyyy HH:mm:ss")).Append(Environment.NewLine)
    sb.Append("Computer name:     ").Append(SystemInformation.ComputerName).Append(Environment.NewLine)
    sb.Append("User name:         ").Append(SystemInformation.UserName).Append(Environment.NewLine)
    sb.Append("OS:                ").Append(Environment.OSVersion.ToString).Append(Environment.NewLine)
    sb.Append("Culture:           ").Append(System.Globalization.CultureInfo.CurrentCulture.Name).Append(Environment.NewLine)
    sb.Append("Resolution:        ").Append(SystemInformation.PrimaryMonitorSize.ToString()).Append(Environment.NewLine)

    ' The start time of the "System" process stands in for machine up time. The line is left out
    ' when no such process is found, or when its start time cannot be read (access is denied to a
    ' user without administrator rights).
    Dim sp() As Diagnostics.Process = Diagnostics.Process.GetProcessesByName("System")
    If sp.Length > 0 Then
      Try
        ' A TimeSpan prints as days, hours, minutes, seconds and fractions, with the day part left
        ' out when it is zero.
        sb.Append("System up time:    ").Append((DateTime.Now - sp(0).StartTime).ToString).Append(Environment.NewLine)
      Catch ecc As System.ComponentModel.Win32Exception
      End Try
    End If

    sb.Append("App up time:       ").Append((DateTime.Now - Diagnostics.Process.GetCurrentProcess.StartTime).ToString).Append(Environment.NewLine)

    sb.Append("Exception class:   ").Append(ex.GetType.ToString()).Append(Environment.NewLine)
    sb.Append("Exception message: ").Append(Err.StackCompletoEccezione(ex)).Append(Environment.NewLine)

    sb.Append(Environment.NewLine)
    sb.Append("Stack Trace:")

    sb.Append(Environment.NewLine)
    sb.Append(ex.StackTrace)
    sb.Append(Environment.NewLine)
    sb.Append(Environment.NewLine)

    sb.Append("Loaded Modules:")
    sb.Append(Environment.NewLine)

    Dim p As Process = Process.GetCurrentProcess
    For Each m As ProcessModule In p.Modules
      ' FileVersion can be Nothing, and Append then adds nothing, leaving the path and a trailing
      ' space.
      sb.Append(m.FileName).Append(" ").Append(m.FileVersionInfo.FileVersion)
      sb.Append(Environment.NewLine)
    Next

    sb.Append(Environment.NewLine)
    sb.Append(Environment.NewLine)
    sb.Append(Environment.NewLine)

    Return sb.ToString
  End Function

  Private Function EccSalvaFile(ByVal txt As String) As Boolean

    Try
      Dim ecc_file_percorso As String = EccFilePercorso()
      ' Only one report at a time can be writing to the file, whether from the pool thread or from
      ' the AppDomain handler.
      SyncLock Me
        ' StreamWriter creates the file if it is missing. Any failure, such as a locked file or a
        ' denied folder, ends in the Catch and returns False.
        Using sw As New StreamWriter(ecc_file_percorso, m_file_append)
          sw.Write(txt)
        End Using
      End SyncLock
      Return True
    Catch ex As Exception
      Return False
    End Try

  End Function

  Private Function EccRegistraEventLog(ByVal txt As String) As Boolean

    Try
      Dim el As New EventLog("Application")
      ' The event source is the executing assembly's full display name.
      el.Source = Assembly.GetExecutingAssembly().ToString()
      el.WriteEntry(txt, EventLogEntryType.Error)
      Return True
    Catch ex As Exception
      Return False
    End Try

  End Function

  Private Function EccInviaEMail(ByVal txt As String) As Boolean

    Try
      ' With no network available, returns False without contacting a server.
      If Not My.Computer.Network.IsAvailable Then
        Return False
      End If

      Dim ecc_email_from As String = EccEMailMittente()
      Dim ecc_email_to As String = EccEMailDestinatario()
      Dim ecc_email_server As String = EccEMailServer()

      ' The report is sent as the message body, and the helper's result is returned as this
      ' output's result.
      Return App.InviaEMailSmtp("Rapporto eccezione non gestita.", ecc_email_from, _
                                "Example App", ecc_email_to, _
                                "Rapporto eccezione non gestita.", _
                                txt, ecc_email_server, String.Empty, String.Empty, _
                                CType(Nothing, String()), True)

    Catch ex As Exception
      Return False
    End Try

  End Function

  Private Function EccFilePercorso() As String
    ' Falls back when the path is empty or its folder does not exist, e.g. C:\Prog\App.exe gives
    ' C:\Prog\App.exe.error.txt. A bare file name has an empty folder part, which Directory.Exists
    ' rejects, so it also falls back.
    If FilePercorso = String.Empty OrElse Not Directory.Exists(Path.GetDirectoryName(FilePercorso)) Then
      Return Path.GetDirectoryName(Application.ExecutablePath) + Path.DirectorySeparatorChar + _
               Path.GetFileName(Application.ExecutablePath) + ".error.txt"
    End If
    Return FilePercorso
  End Function

  Private Function EccEMailDestinatario() As String
    ' An empty recipient is replaced by a built-in default; the sender and server below follow the
    ' same rule.
    If EMailDestinatario = String.Empty Then
      Return "errori@software.example"
    End If
    Return m_email_to
  End Function

  Private Function EccEMailMittente() As String
    If EMailMittente = String.Empty Then
      Return "errori@software.example"
    End If
    Return m_email_from
  End Function

  Private Function EccEMailServer() As String
    If EMailServer = String.Empty Then
      Return "smtp.fastwebnet.it"
    End If
    Return m_email_server
  End Function

End Class
