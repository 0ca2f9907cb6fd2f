' Holds program-wide state: the title and initials shown in headers, one LeggiDir instance with
' all folder paths, and four values taken from a command string. ge3_DefinisciGenerali should run
' first, because ge3_intestazioneprogramma_ builds headers from ge2_TITOLOPROG.
' ge3_DefinisciCartelleDefault then has ge2_dir.a resolve the root through ge4_dir_root_ and read
' the dirlav and lavoro settings files. Only after that does ge4_dirlavDefault return a usable
' path.
Option Explicit On
Imports p_gest.VarBan
Namespace gest
Public Module Gestionale
    Dim TITOLOLOC As String = "GALNOREL - GESTIONALE"
    Public Const GE1_NOMEDITTA As String = "STUDIO ESEMPIO SRL"
    Public ge2_TITOLOPROG As String = "titolo_non_definito" 'titolo prima riga dei menu
    Public ge2_INIFILE As String = "ND"                     'iniziali del programma in fase di avvio
    ''' <summary>
    ''' Its path fields stay empty until ge2_dir.a or assegnaCartelleFisse fills them.
    ''' </summary>
    Public ge2_dir As New LeggiDir                          '==direttori per presa e deposito dei file

    '==definizione di variabili di uso globale==
    Public ge5_idce As String = ""
    Public ge5_rcore As String = ""
    Public ge5_idmi As String = ""
    Public ge5_dachi As String = ""

    '==========================================================================================================
    ' DEFINIZIONI E CARICAMENTI INIZIALI  B1
    '==========================================================================================================
    Public Function ge3_DefinisciGenerali(ByVal titoloprogramma As String, ByVal inizialiprogramma As String,
                                          Optional ByVal relcorrente As String = "" _
                                          ) As Integer
        Dim ritorno As Integer
        ' An empty relcorrente skips the check; any other value than "19" returns 0 and leaves
        ' title and initials unchanged.
        If relcorrente <> "" Then
            If relcorrente <> "19" Then
                MsgBox("Versione libreria non compatibile.", vbCritical, TITOLOLOC)
                ritorno = 0
                Return ritorno
            End If
        End If
        ge2_TITOLOPROG = titoloprogramma
        ge2_INIFILE = inizialiprogramma
        ritorno = 1
        Return ritorno
    End Function


    Public Sub ge3_DefinisciCartelleDefault(Optional ByVal cnd As String = "", Optional ByRef ritorno As Integer = 1)
        'cnd = eventuale parametro di input utile quando VB viene chiamato da una applicazione esterna
        ge2_dir.a(cnd, ritorno)
        '*** cod per il riaddancamento dags ***
        If cnd <> "" Then
            ' This parse runs even when ge2_dir.a has set ritorno to 0.
            ge4_DatiDaRigaComando(cnd)
        End If
    End Sub

    Public Function ge3_intestazioneprogramma_(Optional ByVal dlav As String = "",
                                               Optional ByVal nomfil As String = "",
                                               Optional ByVal demover As Boolean = False
                                               ) As String
        Dim intest As String
        ' E.g. title "X", dlav "d:\lavori\abc123\", nomfil "f.txt" give "X - STUDIO ESEMPIO SRL 19
        ' - d:\lavori\abc123\f.txt".
        intest = ge2_TITOLOPROG & " - " & GE1_NOMEDITTA & " 19"
        If demover = True Then
            intest = intest & " [VERSIONE DEMO]"
        End If
        If dlav <> "" Then
            intest = intest & " - " & dlav

        End If
        ' The trailing backslash is dropped so that the "\" added before nomfil is not doubled.
        If Right(intest, 1) = "\" Then
            intest = Left(intest, Len(intest) - 1)
        End If
        If nomfil <> "" Then
            If dlav <> "" Then
                intest = intest & "\" & nomfil
            Else
                intest = intest & " - " & nomfil
            End If
        End If
        Return intest
    End Function

    Public Sub ge4_DatiDaRigaComando(ByVal rigacomando As String)

        '==se viene attivata in modalità riaddanca i seguenti dati si consideranno definiti==
        ge5_idce = estraistringadiretto_(rigacomando, "IDC", "", 0, 0)
        ge5_rcore = estraistringadiretto_(rigacomando, "RCO", "", 0, 0)
        ge5_idmi = estraistringadiretto_(rigacomando, "IDM", "", 0, 0)
        ge5_dachi = estraistringadiretto_(rigacomando, "dachi", "", 0, 0)

    End Sub

    Public Function ge4_dir_root_(ByVal stringa As String) As String
        Dim j1, j2 As Integer
        Dim ritorno As String
        ' The result is lowercased. Inputs of 10 characters or fewer, or without a closing "|"
        ' after a non-empty value, give "".
        ritorno = LCase(Trim(stringa))
        If Len(ritorno) > 10 Then
            j1 = InStr(ritorno, "|diroot=")
            If j1 > 0 Then
                j2 = InStr(j1 + 8, ritorno, "|")
                If j2 > j1 + 8 Then
                    ' E.g. "|diroot=C:\App|": j1=1, j2=15, Mid from 9 for 6 characters gives
                    ' "c:\app".
                    ritorno = LCase(Trim(Mid(ritorno, j1 + 8, j2 - (j1 + 7) - 1)))
                    Return ritorno
                End If
            End If
        End If
        Return ""
    End Function
    Public Sub ge4_dirlavDefault(ByRef dirlav As String)
        ' Only the exact lowercase "default" is replaced, by the work path that includes the job
        ' folder.
        If dirlav = "default" Then
            dirlav = ge2_dir.dirlav
        End If
    End Sub
End Module
End Namespace
