Option Explicit On
Imports System.IO
''' <summary>
''' Folder paths of the program. a fills them all; assegnaCartelleFisse rebuilds the fixed ones from
''' diroot.
''' </summary>
Public Class LeggiDir
    Dim TITOLOLOC As String = "GALNOREL - CARTELLE"
    Public lavoro As String
    Public diroot As String             '==direttorio principale del programma e dei dati correnti==
    Public dirlav As String             '==direttorio dei lavori anteposto al lavoro==
    Public dirimp As String             '==direttorio file di impostazione==
    Public dirpro As String             '==direttorio dei files .EXE, .DLL, OCX, etc.
    Public dirdri As String             '==direttorio dei files .SYS con i test di compatibilità o dei driver da installare==
    Public dirCus As String             '==direttorio dei files proprietari (personalizzazioni)
    Public dirHel As String             '==direttorio dei files di help
    Public dirMan As String             '==direttorio dei manuali

    Public dirVid As String             '==direttorio Videocorso
    Public dirTem As String             '==direttorio temporaneo
    Public dirM2d As String             '==direttorio macro 2d

    Public dirCuIs_Mur As String        '*** direttorio identificazione muri
    Public dirCuIs_pdm As String        '*** direttorio stampe pdm
    Public dirCuTracon As String        '*** direttorio disegni tracon
    Public dirCuPilast As String        '*** direttorio pilastri

    ''' <summary>
    ''' Root order: a "|diroot=...|" field from cnd or the process command line, then the current
    ''' directory. ritorno is 0 after any message.
    ''' </summary>
    Public Sub a(Optional ByVal cnd As String = "", Optional ByRef ritorno As Integer = 1)
        ritorno = 1
        If cnd = "" Then
            diroot = gest.ge4_dir_root_(Command)
        Else
            diroot = gest.ge4_dir_root_(cnd)
        End If
        diroot = Trim(diroot)
        If diroot = "" Then
            '==nella versione di vb non dovrebbe mai verificarsi
            diroot = Trim(My.Computer.FileSystem.CurrentDirectory)
            ' The current directory must be the \progra subfolder, and its parent becomes the
            ' root. Example: "c:\app\progra" gives "c:\app".
            If LCase(Right(diroot, 7)).Replace("/", "\") = "\progra" Then
                diroot = Left(diroot, Len(diroot) - 7)
            Else
                MsgBox("Il direttorio della applicazione deve terminare con \progra", vbCritical, TITOLOLOC)
                ritorno = 0
                Exit Sub
            End If
        End If
        ' A root shorter than three characters skips all reading and ends at the missing-folder
        ' message.
        If Len(diroot) >= 3 Then
            If Right(diroot, 1) = "\" Then
                diroot = Left(diroot, Len(diroot) - 1)
            End If
            dirimp = diroot & "\impostazioni"
            On Error GoTo L0

            Using r As StreamReader = New StreamReader(dirimp & "\" & "dirlav")
                ' Only the last line of the file is kept.
                Do While r.Peek() >= 0
                    dirlav = r.ReadLine()
                Loop
                r.Close()
            End Using
            On Error GoTo 0
            dirlav = Trim(dirlav)
            ' Eight characters or fewer cannot hold a path ending in lavori.
            If Len(dirlav) < 9 Then GoTo L0
            If Right(dirlav, 1) <> "\" Then
                dirlav = dirlav & "\"
            End If
            ' Example: "d:\dati\lavori" becomes "d:\dati\lavori\". The six characters before the
            ' final backslash must read "lavori".
            If LCase(Mid(dirlav, Len(dirlav) - 6, 6)) = "lavori" Then
                GoTo L1
            End If
            MsgBox("Il direttorio dei lavori deve terminare con < ...\lavori >.", vbCritical, TITOLOLOC)
            ritorno = 0
            Exit Sub

L0:         MsgBox(dirimp & "\" & "dirlav" & " errato o mancante.", vbCritical, TITOLOLOC)
            ritorno = 0
            Exit Sub

L1:         On Error GoTo L2
            Using r2 As StreamReader = New StreamReader(dirimp & "\" & "lavoro")
                Do While r2.Peek() >= 0
                    lavoro = r2.ReadLine()
                Loop
                r2.Close()
            End Using
            On Error GoTo 0
            lavoro = Trim(lavoro)
            ' The job name must be exactly six characters. It is appended to give e.g.
            ' "d:\dati\lavori\abc123".
            If Len(lavoro) <> 6 Then GoTo L2
            dirlav = dirlav & lavoro
            assegnaCartelleFisse("")
            ' Returns 1 when any fixed folder is missing. Otherwise the sub exits with ritorno
            ' still 1.
            If assenzaDiUnaCartellaFissaPrimaria_() = 1 Then
            Else
                Exit Sub
            End If
        End If
        MsgBox("Uno dei seguenti direttori non è presente o non è accessibile:" & vbCr & elencoCartellePrimarie_, vbCritical, "ERRORE")
        ritorno = 0
        Exit Sub

L2:     MsgBox(dirimp & "\" & "lavoro" & " errato o mancante.", vbCritical, TITOLOLOC)
        ritorno = 0
        Exit Sub

    End Sub

    ''' <summary>
    ''' Strips the backslash and the six-character job name. Example: "d:\dati\lavori\abc123" gives
    ''' "d:\dati\lavori".
    ''' </summary>
    Public Function dirlavori_() As String
        Dim ritorno As String
        If Len(dirlav) > 7 Then
            ritorno = Left(dirlav, Len(dirlav) - 7)
        Else
            ritorno = ""
        End If
        Return ritorno
    End Function

    Public Sub assegnaCartelleFisse(Optional ByVal droot As String = "")
        If droot <> "" Then
            diroot = droot
        End If
        dirimp = diroot & "\impostazioni"
        dirpro = diroot & "\progra"
        dirdri = diroot & "\driver"
        dirCus = diroot & "\custom"
        dirHel = diroot & "\Help"
        dirMan = diroot & "\Manuali"
        dirVid = diroot & "\videocorso"
        dirTem = diroot & "\temp"
        dirM2d = diroot & "\macro_2d"

        dirCuIs_Mur = dirCus & "\id_muri"
        dirCuIs_pdm = dirCus & "\is_pdm"
        dirCuTracon = dirCus & "\tracon"
        dirCuPilast = dirCus & "\pilastro"
    End Sub

    Public Function assenzaDiUnaCartellaFissaPrimaria_() As Integer
        Dim ritorno As Integer
        On Error GoTo L1
        ' Or does not short-circuit, so every folder is checked. An error from Dir returns 0, the
        ' same as all present.
        If (Dir(dirimp, FileAttribute.Directory) = "") Or
            (Dir(dirpro, FileAttribute.Directory) = "") Or
            (Dir(dirdri, FileAttribute.Directory) = "") Or
            (Dir(dirCus, FileAttribute.Directory) = "") Or
            (Dir(dirHel, FileAttribute.Directory) = "") Or
            (Dir(dirMan, FileAttribute.Directory) = "") Or
            (Dir(dirVid, FileAttribute.Directory) = "") Or
            (Dir(dirTem, FileAttribute.Directory) = "") Or
            (Dir(dirM2d, FileAttribute.Directory) = "") Then
            ritorno = 1
            'goto da non usare in VB ma è l'unico modo giusto per uscire nel caso di errore
            'in quanto grazie all'errore non si effettua il passaggio da L1 a L2
            GoTo L2
        End If
L1:     ritorno = 0
L2:     Return ritorno
    End Function

    Public Function assenzaDiTutteLeCartelleFissePrimarie_() As Integer
        Dim ritorno As Integer
        On Error GoTo L1
        ' Returns 1 only when all eight are missing. dirpro is not among them.
        If (Dir(dirimp, FileAttribute.Directory) = "") And
            (Dir(dirdri, FileAttribute.Directory) = "") And
            (Dir(dirCus, FileAttribute.Directory) = "") And
            (Dir(dirHel, FileAttribute.Directory) = "") And
            (Dir(dirMan, FileAttribute.Directory) = "") And
            (Dir(dirVid, FileAttribute.Directory) = "") And
            (Dir(dirTem, FileAttribute.Directory) = "") And
            (Dir(dirM2d, FileAttribute.Directory) = "") Then
            ritorno = 1
            'goto da non usare in VB ma è l'unico modo giusto per uscire nel caso di errore
            'in quanto grazie all'errore non si effettua il passaggio da L1 a L2
            GoTo L2
        End If
L1:     ritorno = 0
L2:     Return ritorno
    End Function

    Public Function elencoCartellePrimarie_() As String
        Dim ritorno As String
        ritorno = dirimp & vbCr _
                & dirpro & vbCr _
                & dirdri & vbCr _
                & dirCus & vbCr _
                & dirHel & vbCr _
                & dirMan & vbCr _
                & dirVid & vbCr _
                & dirTem & vbCr _
                & dirM2d
        Return ritorno
    End Function
End Class
