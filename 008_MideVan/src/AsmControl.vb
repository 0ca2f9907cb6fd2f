Imports System
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Reflection
Imports System.IO

Public Module AsmControl

#Region "Public Methods"

  ''' <summary>
  ''' Returns True only when an entry assembly is found and its PE linker timestamp falls in 2019 or
  ''' 2020. With allowExceptions, failures throw instead; ArgumentNullException is thrown when typ
  ''' or instance is Nothing.
  ''' </summary>
  Public Function AsmStatusCheck(ByVal typ As Type, ByVal instance As Object, ByVal allowExceptions As Boolean) As Boolean
    Dim asm As Assembly = Nothing
    Try
      '         This can throw an exception if the assembly was loaded into the
      '         Reflection-only context.
      asm = Assembly.GetEntryAssembly()
    Catch ex As System.Exception
      If allowExceptions Then
        Throw ex
      End If
      Return False
    End Try

    ' GetEntryAssembly returns Nothing when the process was started by unmanaged code, so a search
    ' of the loaded assemblies follows.
    If asm Is Nothing Then
      ' Loop through all assemblies, looking for a rooted .exe
      ' that has an entry point.
      Try
        Dim assemblies() As Assembly = AppDomain.CurrentDomain.GetAssemblies()
        Dim thisAssembly As Assembly
        For Each thisAssembly In assemblies
          If thisAssembly.EntryPoint IsNot Nothing Then
            ' EndsWith here is case-sensitive, so a path ending in ".EXE" is skipped.
            If Not String.IsNullOrEmpty(thisAssembly.Location) AndAlso IO.Path.IsPathRooted(thisAssembly.Location) AndAlso thisAssembly.Location.EndsWith(".exe") Then
              asm = thisAssembly
              ' The first match in GetAssemblies order wins.
              GoTo uexit
            End If
          End If
        Next
      Catch ex As System.Exception
        If allowExceptions Then
          If typ IsNot Nothing AndAlso instance IsNot Nothing Then
            Dim nomeClasse As String = typ.FullName
            Throw New LicenseException(typ, instance, "Can't find run-time license for " & nomeClasse)
          Else
            Throw New ArgumentNullException
          End If
        End If

      End Try
    End If

uexit:
    If asm Is Nothing Then
      If allowExceptions Then
        If typ IsNot Nothing AndAlso instance IsNot Nothing Then
          Dim nomeClasse As String = typ.FullName
          Throw New LicenseException(typ, instance, "Can't find run-time license for " & nomeClasse)
        Else
          Throw New ArgumentNullException
        End If
      End If
      Return False
    End If

    Try
      '         The Site property is non-null when a component is sited; the site
      '         then tells whether the component is in design mode.
      Dim designMode As Boolean = False
      ' designMode only chooses the wording of the exception message.
      Dim comp As Component = TryCast(instance, Component)
      If comp IsNot Nothing AndAlso comp.Site IsNot Nothing Then
        designMode = comp.Site.DesignMode
      End If

      '         We now know the mode and the assembly, enforce the timeout rules.
      Dim linkTimeUtc As DateTime = GetLinkerTimestampUtc(asm)
      If linkTimeUtc.Year < 2019 OrElse linkTimeUtc.Year > 2020 Then
        If allowExceptions Then
          If typ IsNot Nothing AndAlso instance IsNot Nothing Then
            Dim nomeClasse As String = typ.FullName
            If designMode Then
              Throw New LicenseException(typ, instance, "Can't find design-time license for " & nomeClasse)
            Else
              Throw New LicenseException(typ, instance, "Can't find run-time license for " & nomeClasse)
            End If
          Else
            Throw New ArgumentNullException
          End If
        End If
        Return False
      End If

    Catch ex As System.Exception
      If allowExceptions Then Throw ex
      Return False

    End Try

    Return True

  End Function

  '--------------------------------------------------------------------
  Private Function GetLinkerTimestampUtc(ByVal asmb As System.Reflection.Assembly) As DateTime
    Dim str As String = asmb.Location
    Return GetLinkerTimestampUtc(str)
  End Function

  ''' <summary>
  ''' Reads at most 2048 bytes; bytes not read stay zero. If the PE offset plus 12 passes the buffer
  ''' end, ToInt32 throws, and the caller catches it.
  ''' </summary>
  Private Function GetLinkerTimestampUtc(ByVal filePath As String) As DateTime
    Const PeHeaderOffset As Integer = 60
    Const LinkerTimestampOffset As Integer = 8
    ' All of the data that we need is in the headers which come at
    ' the start of the file, so we only read a small portion of the
    ' file to spare effort. We need to read enough to account for the
    ' initial PE headers, which is about 600 bytes. 2048 is used here
    ' to give plenty of leeway - we don't say "1024" as we don't think
    ' 1024 is enough whereas 2048 definitely is.
    Dim headerData(2047) As Byte

    Using fs As New System.IO.FileStream(filePath, IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.ReadWrite)
      fs.Read(headerData, 0, headerData.Length)
    End Using

    ' The offset of the PE header is stored in the DOS header
    ' at byte 60 (bytes 3C-3F).
    ' Once we know the offset of the PE header, we then know that the location
    ' in the PE headers where the linker timestamp is, is 8 bytes
    ' into the header, at which point we read a value which indicates the number of seconds since 1970.
    Dim secondsSinceEpoch As Integer = BitConverter.ToInt32(headerData, BitConverter.ToInt32(headerData, PeHeaderOffset) + LinkerTimestampOffset)

    ' The linker timestamp counts seconds from the Unix epoch in UTC.
    Dim secondsDate As DateTime = New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
    Return secondsDate.AddSeconds(secondsSinceEpoch)
  End Function

#End Region

End Module
