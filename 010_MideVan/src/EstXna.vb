''' <summary>
''' Reports whether XNA Framework 4.0 is available by trying three sources in order and returning
''' True at the first hit. First it looks for a v4.0 subkey under the HKLM Game Studio key, then for
''' any subkey name containing v4.0 under the Framework key, and finally it tries to load the
''' framework assembly by name. The function name serves as the result variable and starts at False.
''' </summary>
Public Module EstXna
    Public Function TestXnaV4() As Boolean
        TestXnaV4 = False
        Dim keypath As String

        keypath = "SOFTWARE\Microsoft\XNA\Game Studio"
        Dim hklm As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keypath)
        If (Not hklm Is Nothing) Then
            Dim subk As String() = hklm.GetSubKeyNames()
            hklm.Close()
            For Each k As String In subk
                ' Here the subkey name must equal "v4.0" exactly, while the Framework check below
                ' accepts any name that contains it.
                If k = "v4.0" Then
                    Return True
                End If
            Next
        End If

        If Not TestXnaV4 Then
            keypath = "Software\Microsoft\XNA\Framework"
            hklm = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(keypath)

            If (Not hklm Is Nothing) Then
                Dim subk As String() = hklm.GetSubKeyNames()
                hklm.Close()

                For Each k As String In subk
                    If k.Contains("v4.0") Then
                        Return True
                    End If
                Next
            End If
        End If

        ' Without the registry keys (Mono, or XNA shipped beside the program) the framework counts
        ' when its assembly can be loaded.
        If Not TestXnaV4 Then
            Try
                TestXnaV4 = Reflection.Assembly.Load("Microsoft.Xna.Framework") IsNot Nothing
            Catch ex As Exception
            End Try
        End If

        Return TestXnaV4
    End Function
End Module
