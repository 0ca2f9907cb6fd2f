' Works out the program's root folder, either from a diroot value in the command line or as the
' parent of an executable folder named progra, and builds the fixed subfolders impostazioni,
' progra, driver, custom, help, manuali, videocorso and temp from it. ProgAutonomo and
' ProgPrimaEsecuzione are quick checks with no side effects. LeggiDirAutonomo fills a
' DatiCartelle, and when folders are missing and creacartelle is set it creates them, writes the
' setup files in impostazioni and moves files named after inifile out of progra. LeggiDirPrinera
' reads the root from a pipe-delimited "|diroot=...|" argument instead. Outside the creation
' branch both read the work folder through RecuperaDirLavoro, and both finish with ControllaDir,
' reporting errors through the optional IMessaggi and returning False.
Option Strict On
Option Explicit On


Imports System.IO
Imports System.Windows.Forms


Namespace QuasaRix
''' <summary>
''' Classi e procedure per la gestione delle ditte
''' </summary>
<CLSCompliant(True)> Public Module Direttori
    Public ReadOnly NOMEDITTA As String = "Studio Esempio e Partner Strutture"

    ''' <summary>
    ''' Nothing in this module reads or writes these fields; the procedures below declare parameters
    ''' with the same names, which shadow them.
    ''' </summary>
    Public titoloprog As String = String.Empty, inifile As String = String.Empty
    ''' <summary>
    ''' Module-wide DatiCartelle instance, also shadowed by the ddol parameter of the procedures
    ''' here, which fill whatever instance the caller passes.
    ''' </summary>
    Public ddol As New DatiCartelle

    ''' <summary>
    ''' Controlla se il programma viene eseguito in modalità autonoma.
    ''' </summary>
    ''' <param name="cmd">Il parametro command line.</param>
    ''' <param name="titoloprog">Il testo del titolo della applicazione.</param>
    ''' <param name="messaggi">Riferimento per la gestione dei messaggi.</param>
    Public Function ProgAutonomo(cmd As String, titoloprog As String, messaggi As IMessaggi) As Boolean

        ' The result starts False and only two cases set it True: no diroot key in cmd at all, or
        ' a diroot key together with an autonomo key whose value parses to exactly 1.
        Dim autonomo As Boolean, valore As Integer
        Dim testo As String = String.Empty
        autonomo = False
        ' When diroot is absent the ElseIf is never evaluated, so an "autonomo=0" without diroot
        ' still gives True.
        If Not FunzioniBanali.EstraiStringaDaTesto(cmd, "diroot", testo, "=") Then
            autonomo = True
        ElseIf FunzioniBanali.EstraiStringaDaTesto(cmd, "autonomo", testo, "=") Then
            Try
                ' Integer.Parse throws on non-numeric or empty text; the catch reports it and
                ' leaves autonomo False. Values such as 2 parse but also leave it False.
                valore = Integer.Parse(testo)
                If valore = 1 Then
                    autonomo = True
                End If
            Catch ex As Exception
                ' messaggi is optional throughout the module: every report is guarded by a Nothing
                ' check, and the return value alone carries the outcome.
                If messaggi IsNot Nothing Then
                    messaggi.Messaggio(ex.Message, titoloprog, TipoMessaggio.Errore)
                End If
            End Try
        End If
        Return autonomo

    End Function

    ''' <summary>
    ''' Controlla se il programma viene eseguito in prima esecuzione, non esistono le sottocartelle del direttorio root
    ''' </summary>
    Public Function ProgPrimaEsecuzione(cmd As String) As Boolean

        ' Same root resolution as LeggiDirAutonomo, but without messages or writes to disk.
        Dim dirroot As String = String.Empty
        If Not FunzioniBanali.EstraiStringaDaTesto(cmd, "diroot", dirroot, "=") Then
            dirroot = String.Empty
        Else
            dirroot = dirroot.Trim
        End If
        If dirroot = String.Empty Then
            ' Without diroot the root is the parent of the executable folder, which must be named
            ' progra. Example with '\' as separator: "c:\app\progra" has 13 characters; removing
            ' the 7 of "\progra" leaves "c:\app". Any other executable folder returns False.
            dirroot = Application.StartupPath.ToLower
            If dirroot.ToLower.EndsWith(Path.DirectorySeparatorChar & "progra") Then
                dirroot = dirroot.Substring(0, dirroot.Length - 7)
            Else
                Return False
            End If
        End If
        ' Roots shorter than 3 characters, such as "c:", are refused; "c:\" passes and is then cut
        ' to "c:" by the trailing-separator trim below.
        If dirroot.Length < 3 Then
            Return False
        End If
        If dirroot.EndsWith(Path.DirectorySeparatorChar) Then dirroot = dirroot.Substring(0, dirroot.Length - 1)

        Dim dirimp As String = dirroot & Path.DirectorySeparatorChar & "impostazioni"
        Dim dirpro As String = dirroot & Path.DirectorySeparatorChar & "progra"
        Dim dirdri As String = dirroot & Path.DirectorySeparatorChar & "driver"
        Dim dircus As String = dirroot & Path.DirectorySeparatorChar & "custom"
        Dim dirhel As String = dirroot & Path.DirectorySeparatorChar & "help"
        Dim dirman As String = dirroot & Path.DirectorySeparatorChar & "manuali"
        Dim dirvid As String = dirroot & Path.DirectorySeparatorChar & "videocorso"
        Dim dirtmp As String = dirroot & Path.DirectorySeparatorChar & "temp"

        ' Without progra the layout is not recognised at all, so the answer is False rather than
        ' first run.
        If Not Directory.Exists(dirpro) Then Return False

        ' Or does not short-circuit, so every Exists call runs; the result is True when progra
        ' exists but at least one of the other seven folders is missing.
        If Not Directory.Exists(dirimp) Or Not Directory.Exists(dirdri) Or
            Not Directory.Exists(dircus) Or Not Directory.Exists(dirhel) Or
            Not Directory.Exists(dirman) Or Not Directory.Exists(dirvid) Or
            Not Directory.Exists(dirtmp) Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Estrae dal parametro cmd le caratteristiche delle varie directory (calrara_to_prinera).
    ''' </summary>
    ''' <param name="inifile">Il nome del file INI da cercare e spostare, se necessario.</param>
    ''' <param name="creacartelle">Se vale .True. il programma può creare i direttori necessari, se non esistenti.</param>
    ''' <param name="cmd">Il parametro command line.</param>
    Public Function LeggiDirAutonomo(titoloprog As String, inifile As String, creacartelle As Boolean,
                                     messaggi As IMessaggi, ddol As DatiCartelle, Optional cmd As String = "") As Boolean


        'Recupero le cartelle di definizione del programma
        If Not FunzioniBanali.EstraiStringaDaTesto(cmd, "diroot", ddol.diroot, "=") Then
            ddol.diroot = String.Empty
        Else
            ' A root taken from the command keeps its case; only the StartupPath fallback below is
            ' lowercased, whereas LeggiDirPrinera lowercases the whole command through
            ' EstraiDirRoot.
            ddol.diroot = ddol.diroot.Trim
        End If
        If ddol.diroot = String.Empty Then
            ddol.diroot = Application.StartupPath.ToLower
            If ddol.diroot.ToLower.EndsWith(Path.DirectorySeparatorChar & "progra") Then
                ddol.diroot = ddol.diroot.Substring(0, ddol.diroot.Length - 7)
            Else
                If messaggi IsNot Nothing Then
                    messaggi.Messaggio("Prima esecuzione: il direttorio dell'applicazione deve " _
                                + "terminare con " & Path.DirectorySeparatorChar & "progra", titoloprog, TipoMessaggio.Errore)
                End If
                Return False
            End If
        End If
        If ddol.diroot.Length < 3 Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio("Il direttorio dell'applicazione non esiste o non è accessibile", titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        ' Removing one trailing separator keeps the joins below from producing doubled separators,
        ' e.g. "d:\root\" becomes "d:\root".
        If ddol.diroot.EndsWith(Path.DirectorySeparatorChar) Then ddol.diroot = ddol.diroot.Substring(0, ddol.diroot.Length - 1)

        ddol.dirimp = ddol.diroot & Path.DirectorySeparatorChar & "impostazioni"
        ddol.dirpro = ddol.diroot & Path.DirectorySeparatorChar & "progra"
        ddol.dirdri = ddol.diroot & Path.DirectorySeparatorChar & "driver"
        ddol.dircus = ddol.diroot & Path.DirectorySeparatorChar & "custom"
        ddol.dirhel = ddol.diroot & Path.DirectorySeparatorChar & "help"
        ddol.dirman = ddol.diroot & Path.DirectorySeparatorChar & "manuali"
        ddol.dirvid = ddol.diroot & Path.DirectorySeparatorChar & "videocorso"
        ddol.dirtmp = ddol.diroot & Path.DirectorySeparatorChar & "temp"

        ' progra must already exist even on first run; this procedure never creates it.
        If Not Directory.Exists(ddol.dirpro) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio("Il direttorio dell'applicazione non esiste o non è accessibile", titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If

        ' The creation branch runs only when at least one of the seven folders is missing and
        ' creacartelle is True. Missing folders with creacartelle False fall to the Else branch,
        ' where RecuperaDirLavoro or ControllaDir reports the failure.
        If (Not Directory.Exists(ddol.dirimp) Or Not Directory.Exists(ddol.dirdri) Or
            Not Directory.Exists(ddol.dircus) Or Not Directory.Exists(ddol.dirhel) Or
            Not Directory.Exists(ddol.dirman) Or Not Directory.Exists(ddol.dirvid) Or
            Not Directory.Exists(ddol.dirtmp)) And creacartelle Then

            'Creo le directory se non esistono
            If Not Directory.Exists(ddol.dirimp) Then
                Try
                    Directory.CreateDirectory(ddol.dirimp)
                Catch ex As Exception
                    If messaggi IsNot Nothing Then
                        messaggi.Messaggio(String.Format("Impossibile creare il direttorio ""{0}""",
                                   ddol.dirimp), titoloprog, TipoMessaggio.Errore)
                    End If
                    Return False
                End Try
            End If
            If Not Directory.Exists(ddol.dirdri) Then
                Try
                    Directory.CreateDirectory(ddol.dirdri)
                Catch ex As Exception
                    If messaggi IsNot Nothing Then
                        messaggi.Messaggio(String.Format("Impossibile creare il direttorio ""{0}""",
                                   ddol.dirdri), titoloprog, TipoMessaggio.Errore)
                    End If
                    Return False
                End Try
            End If
            If Not Directory.Exists(ddol.dircus) Then
                Try
                    Directory.CreateDirectory(ddol.dircus)
                Catch ex As Exception
                    If messaggi IsNot Nothing Then
                        messaggi.Messaggio(String.Format("Impossibile creare il direttorio ""{0}""",
                                   ddol.dircus), titoloprog, TipoMessaggio.Errore)
                    End If
                    Return False
                End Try
            End If
            If Not Directory.Exists(ddol.dirhel) Then
                Try
                    Directory.CreateDirectory(ddol.dirhel)
                Catch ex As Exception
                    If messaggi IsNot Nothing Then
                        messaggi.Messaggio(String.Format("Impossibile creare il direttorio ""{0}""",
                                   ddol.dirhel), titoloprog, TipoMessaggio.Errore)
                    End If
                    Return False
                End Try
            End If
            If Not Directory.Exists(ddol.dirman) Then
                Try
                    Directory.CreateDirectory(ddol.dirman)
                Catch ex As Exception
                    If messaggi IsNot Nothing Then
                        messaggi.Messaggio(String.Format("Impossibile creare il direttorio ""{0}""",
                                   ddol.dirman), titoloprog, TipoMessaggio.Errore)
                    End If
                    Return False
                End Try
            End If
            If Not Directory.Exists(ddol.dirvid) Then
                Try
                    Directory.CreateDirectory(ddol.dirvid)
                Catch ex As Exception
                    If messaggi IsNot Nothing Then
                        messaggi.Messaggio(String.Format("Impossibile creare il direttorio ""{0}""",
                                   ddol.dirvid), titoloprog, TipoMessaggio.Errore)
                    End If
                    Return False
                End Try
            End If
            If Not Directory.Exists(ddol.dirtmp) Then
                Try
                    Directory.CreateDirectory(ddol.dirtmp)
                Catch ex As Exception
                    If messaggi IsNot Nothing Then
                        messaggi.Messaggio(String.Format("Impossibile creare il direttorio ""{0}""",
                                   ddol.dirtmp), titoloprog, TipoMessaggio.Errore)
                    End If
                    Return False
                End Try
            End If

            'Provvedo a creare il file release.txt per il controllo della versione
            Dim fileout As StreamWriter
            ' release.txt is written with the fixed value shown; any failure here is ignored and
            ' does not stop the setup.
            Try
                fileout = File.CreateText(ddol.dirimp & Path.DirectorySeparatorChar & "release.txt")
                fileout.WriteLine("19")
                fileout.Close()
            Catch ex As Exception
            End Try

            ' Files in progra named after inifile plus an underscore are relocated; with inifile
            ' "abc", "abc_guida.pdf" goes to manuali and "abc_guida.chm" to help. A move that
            ' throws, for instance because the target already exists, leaves the file in progra.
            If inifile <> String.Empty Then
                'Eventuale spostamento dei file *.pdf dalla cartella di programma alla cartella del manuale.
                For Each s As String In Directory.GetFiles(ddol.dirpro, inifile & "_*.pdf")
                    Try
                        File.Move(s, ddol.dirman & Path.DirectorySeparatorChar & Path.GetFileName(s))
                    Catch ex As Exception
                    End Try
                Next

                'Eventuale spostamento dei file *.chm dalla cartella di programma alla cartella di help.
                For Each s As String In Directory.GetFiles(ddol.dirpro, inifile & "_*.chm")
                    Try
                        File.Move(s, ddol.dirhel & Path.DirectorySeparatorChar & Path.GetFileName(s))
                    Catch ex As Exception
                    End Try
                Next
            End If

            'Eventuale spostamento dei file di installazione dalla cartella di programma
            'alla cartella del campioni.
            If inifile <> String.Empty Then
                ' This broader pattern runs after the pdf and chm moves, so it only picks up what
                ' they left behind; a pdf or chm whose earlier move failed is tried again here
                ' with custom as destination. Reversing the order would send every manual and help
                ' file to custom.
                For Each s As String In Directory.GetFiles(ddol.dirpro, inifile & "_*.*")
                    Try
                        File.Move(s, ddol.dircus & Path.DirectorySeparatorChar & Path.GetFileName(s))
                    Catch ex As Exception
                    End Try
                Next
            End If

            'Creo il direttorio lavori e la directory del nuovo lavoro
            Try
                ' "primo_" is six characters, the exact length RecuperaDirLavoro requires when it
                ' reads the lavoro file, and dirlav ends with "lavori", which that procedure also
                ' checks.
                ddol.lavoro = "primo_"
                ddol.dirlav = ddol.diroot & Path.DirectorySeparatorChar & "lavori"
                If Not Directory.Exists(ddol.dirlav) Then Directory.CreateDirectory(ddol.dirlav)
                ' The dirlav and lavoro files in impostazioni are what RecuperaDirLavoro reads on
                ' later runs; after this branch ddol.dirlav is the lavori folder itself, while
                ' RecuperaDirLavoro returns it with the lavoro name appended.
                fileout = File.CreateText(ddol.dirimp & Path.DirectorySeparatorChar & "dirlav")
                fileout.WriteLine(ddol.dirlav)
                fileout.Close()
                If Not Directory.Exists(ddol.dirlav & Path.DirectorySeparatorChar & ddol.lavoro) Then
                    Directory.CreateDirectory(ddol.dirlav & Path.DirectorySeparatorChar & ddol.lavoro)
                End If
                fileout = File.CreateText(ddol.dirimp & Path.DirectorySeparatorChar & "lavoro")
                fileout.WriteLine(ddol.lavoro)
                fileout.Close()
            Catch ex As Exception
                If messaggi IsNot Nothing Then
                    messaggi.Messaggio("Impossibile creare il direttorio dei lavori", titoloprog, TipoMessaggio.Errore)
                End If
                Return False
            End Try

        Else    'Ricavo gli indirizzi di memorizzazione dei dati della corrente sessione di lavoro
            ' Normal run: the work folder comes from the files in impostazioni; lavoro and dirlav
            ' are passed ByRef and written back into ddol.
            If Not RecuperaDirLavoro(titoloprog, messaggi, ddol.diroot, ddol.dirimp, ddol.lavoro, ddol.dirlav) Then Return False
        End If

        ' Both branches end here, so success requires every folder, including dirlav, to exist.
        Return ControllaDir(titoloprog, messaggi, ddol)

    End Function

    ''' <summary>
    ''' Estrae le caratteristiche delle caratteristiche delle varie directory (calrara_to_prinera).
    ''' </summary>
    ''' <param name="cmd">Il parametro command line.</param>
    Public Function LeggiDirPrinera(titoloprog As String, messaggi As IMessaggi,
                                   ddol As DatiCartelle, Optional cmd As String = "") As Boolean

        ' With no cmd, the process command line from Command() is parsed instead, in the
        ' pipe-delimited form EstraiDirRoot expects.
        If cmd = String.Empty Then
            ddol.diroot = EstraiDirRoot(Command())
        Else
            ddol.diroot = EstraiDirRoot(cmd)
        End If
        If ddol.diroot = String.Empty Then
            ddol.diroot = Application.StartupPath.ToLower
            ' No ToLower is needed in this test because StartupPath was already lowercased on the
            ' previous line.
            If ddol.diroot.EndsWith(Path.DirectorySeparatorChar & "progra") Then
                ddol.diroot = ddol.diroot.Substring(0, ddol.diroot.Length - 7)
            Else
                If messaggi IsNot Nothing Then
                    messaggi.Messaggio("Il direttorio della applicazione deve " _
                                + "terminare con " & Path.DirectorySeparatorChar & "progra", titoloprog, TipoMessaggio.Errore)
                End If
                Return False
            End If
        End If
        If ddol.diroot.Length < 3 Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio("Il direttorio della applicazione non esiste o non è accessibile", titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        If ddol.diroot.EndsWith(Path.DirectorySeparatorChar) Then ddol.diroot = ddol.diroot.Substring(0, ddol.diroot.Length - 1)

        ' Only dirimp is set before RecuperaDirLavoro because that call reads dirlav and lavoro
        ' from it; if it fails, the remaining folder fields keep whatever values ddol already
        ' held.
        ddol.dirimp = ddol.diroot & Path.DirectorySeparatorChar & "impostazioni"

        'Ricavo gli indirizzi di memorizzazione dei dati della corrente sessione di lavoro
        If Not RecuperaDirLavoro(titoloprog, messaggi, ddol.diroot, ddol.dirimp, ddol.lavoro, ddol.dirlav) Then Return False

        ddol.dirpro = ddol.diroot & Path.DirectorySeparatorChar & "progra"
        ddol.dirdri = ddol.diroot & Path.DirectorySeparatorChar & "driver"
        ddol.dircus = ddol.diroot & Path.DirectorySeparatorChar & "custom"
        ddol.dirhel = ddol.diroot & Path.DirectorySeparatorChar & "help"
        ddol.dirman = ddol.diroot & Path.DirectorySeparatorChar & "manuali"
        ddol.dirvid = ddol.diroot & Path.DirectorySeparatorChar & "videocorso"
        ddol.dirtmp = ddol.diroot & Path.DirectorySeparatorChar & "temp"

        Return ControllaDir(titoloprog, messaggi, ddol)
    End Function

    ''' <summary>
    ''' Controlla l'esistenza e l'accessibilità delle cartelle.
    ''' </summary>
    ''' <param name="titoloprog">Il testo del titolo della applicazione.</param>
    ''' <param name="messaggi">Riferimento per la gestione dei messaggi.</param>
    ''' <param name="ddol">riferimento per i percorsi dati.</param>
    Private Function ControllaDir(titoloprog As String, messaggi As IMessaggi, ddol As DatiCartelle) As Boolean
        ' Folders are checked in a fixed order and the first missing one is reported and ends the
        ' check; dirimp is not among those checked.
        If Not Directory.Exists(ddol.diroot) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(
                    String.Format("La seguente cartella non è presente o non è accessibile: {0}",
                    ddol.diroot), titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        ' dirlav is the full work folder here, e.g. "c:\root\lavori\primo_" after
        ' RecuperaDirLavoro.
        If Not Directory.Exists(ddol.dirlav) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(
                    String.Format("La seguente cartella non è presente o non è accessibile: {0}",
                    ddol.dirlav), titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        If Not Directory.Exists(ddol.dirpro) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(
                    String.Format("La seguente cartella non è presente o non è accessibile: {0}",
                    ddol.dirpro), titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        If Not Directory.Exists(ddol.dirdri) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(
                    String.Format("La seguente cartella non è presente o non è accessibile: {0}",
                    ddol.dirdri), titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        If Not Directory.Exists(ddol.dircus) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(
                    String.Format("La seguente cartella non è presente o non è accessibile: {0}",
                    ddol.dircus), titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        If Not Directory.Exists(ddol.dirhel) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(
                    String.Format("La seguente cartella non è presente o non è accessibile: {0}",
                    ddol.dirhel), titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        If Not Directory.Exists(ddol.dirman) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(
                    String.Format("La seguente cartella non è presente o non è accessibile: {0}",
                    ddol.dirman), titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        If Not Directory.Exists(ddol.dirvid) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(
                    String.Format("La seguente cartella non è presente o non è accessibile: {0}",
                    ddol.dirvid), titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        If Not Directory.Exists(ddol.dirtmp) Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(
                    String.Format("La seguente cartella non è presente o non è accessibile: {0}",
                    ddol.dirtmp), titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Reads the work root from the first line of impostazioni\dirlav and the work name from
    ''' impostazioni\lavoro, validates both and returns dirlav as root plus name through the ByRef
    ''' parameters. Each failure shows one message and returns False, and lavoro or dirlav may
    ''' already hold values read before the failure.
    ''' </summary>
    Private Function RecuperaDirLavoro(titoloprog As String, messaggi As IMessaggi,
                                       diroot As String, dirimp As String, ByRef lavoro As String,
                                       ByRef dirlav As String) As Boolean
        Dim mysr As StreamReader = Nothing
        Try
            mysr = File.OpenText(dirimp & Path.DirectorySeparatorChar & "dirlav")
            dirlav = mysr.ReadLine
            mysr.Close()
        Catch ex As Exception
            ' Closes the reader when the open succeeded but the read failed, so the file handle is
            ' released before returning.
            If mysr IsNot Nothing Then mysr.Close()
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(dirimp & Path.DirectorySeparatorChar &
                                   "dirlav errato o mancante.", titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End Try
        dirlav = dirlav.Trim

        ' Nine characters is the shortest path accepted; "c:\lavori" has exactly 9.
        If dirlav.Length < 9 Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(dirimp & Path.DirectorySeparatorChar &
                                   "dirlav errato o mancante.", titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        ' A trailing separator is added so the name check below always looks at the six characters
        ' just before it. Example: "c:\lavori" becomes "c:\lavori\" (10 characters), and
        ' Substring(3, 6) yields "lavori"; the comparison ignores case.
        If Not dirlav.EndsWith(Path.DirectorySeparatorChar) Then
            dirlav = dirlav & Path.DirectorySeparatorChar
        End If
        If dirlav.Substring(dirlav.Length - 7, 6).ToLower <> "lavori" Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio("Il direttorio dei lavori deve terminare con < ..." &
                                     Path.DirectorySeparatorChar & "lavori >.", titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        Try
            mysr = File.OpenText(dirimp & Path.DirectorySeparatorChar & "lavoro")
            lavoro = mysr.ReadLine
            mysr.Close()
        Catch ex As Exception
            If mysr IsNot Nothing Then mysr.Close()
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(dirimp & Path.DirectorySeparatorChar &
                                   "lavoro errato o mancante.", titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End Try
        lavoro = lavoro.Trim

        ' The work name must be exactly six characters after trimming, such as "primo_".
        If lavoro.Length <> 6 Then
            If messaggi IsNot Nothing Then
                messaggi.Messaggio(dirimp & Path.DirectorySeparatorChar &
                                   "lavoro errato o mancante.", titoloprog, TipoMessaggio.Errore)
            End If
            Return False
        End If
        ' dirlav already ends with a separator, so appending gives e.g. "c:\lavori\primo_".
        dirlav &= lavoro

        Return True
    End Function

    ''' <summary>
    ''' Estrae dal parametro cmd le caratteristige delle varie directory
    ''' </summary>
    ''' <param name="stringa">Il parametro di linea di comando da analizzare.</param>
    Private Function EstraiDirRoot(stringa As String) As String

        ' The whole argument is trimmed and lowercased, so the key match ignores case and the
        ' returned path is lowercase.
        Dim st As String = stringa.Trim.ToLower
        Dim ip As Integer, ip2 As Integer

        ' Strings of 10 characters or fewer give an empty result without searching.
        If st.Length > 10 Then
            ' The key must be preceded by a pipe and its value ended by another; "|diroot=" has 8
            ' characters, so the value starts at ip + 8.
            ip = st.IndexOf("|diroot=")
            If ip > -1 Then
                ip2 = st.IndexOf("|", ip + 8)
                ' ip2 > ip + 8 rejects an empty value, and ip2 - (ip + 7) - 1 equals ip2 - ip - 8,
                ' the characters between the markers. Example: "|diroot=d:\x|" gives ip 0, ip2 12,
                ' length 4, value "d:\x".
                If ip2 > ip + 8 Then
                    Return st.Substring(ip + 8, (ip2 - (ip + 7) - 1)).Trim.ToLower
                End If
            End If
        End If

        ' An empty result makes LeggiDirPrinera fall back to the executable folder.
        Return String.Empty
    End Function


End Module    'Direttori
End Namespace
