' Holds the state of one desktop application session and wraps the file, report, drawing, catalog
' and parameter dialogs around it. A caller builds the object with names, protection level and
' parameter generators, then calls AvvioProgramma once. That call reads the application
' configuration, opens a trace log and runs EseguiAvvioProgramma, either inside a splash form or
' directly. EseguiAvvioProgramma locates the folders, settles the licence mode (full, demo or
' free) and the language, and loads user data, materials, parameters and catalogs. Folder paths
' live in the shared Direttori.ddol and key data in Chiave.dkey, so later methods depend on
' startup having filled them. The Prog* methods keep m_nomefile, m_cartella and m_datimod in step
' with what the caller's open and save delegates did, and most of them refuse the work in demo
' mode when the caller passes cda as True.
Imports System.Configuration
Imports System.IO
Imports MideVan.Geo
Imports MideVan.Tab
Imports MideVan03
Imports MideVan03.MideVan.Cad
Imports MideVan03.Msg
Imports MideVan03.MideVan.App
Imports MideVan03.MideVan.Rel
Imports System.Drawing.Imaging

Public Class EstDatiProgramma

    ''' <summary>
    ''' Exception manager for the session. Its three reporting flags come from the configuration in
    ''' CfgLeggi and are written back by CfgSalva. Its sender address and mail server come from the
    ''' user data, read at startup or again by LeggiDatiUtente. AvvioProgramma activates it only for
    ''' protected runs that start without command-line data.
    ''' </summary>
    Private m_ge As AppGestoreEccezioni = New AppGestoreEccezioni()

    ''' <summary>
    ''' True only while the splash form's Application.Run loop is running, so
    ''' Application_ApplicationExit skips the configuration save during that loop.
    ''' </summary>
    Private m_ccss As Boolean = False

    ''' <summary>Indica la modalità di visualizzazione dello splash screen e di visualizzazione dei messaggi durante l'avvio del programma.</summary>
    Private m_mavv As String = Nothing

    ''' <summary>Riga di comando.</summary>
    Private m_daticmd As String

    ''' <summary>Indica il tipo di protezione del programma.</summary>
    Private m_parprote As Est.LivelloProtezione

    ''' <summary>
    ''' Main extension of the program's data files, without the dot. It builds the dialog filters
    ''' and the default file name in NomeNuovoFile.
    ''' </summary>
    Private m_estfile As String

    ''' <summary>
    ''' Second accepted extension. The short constructor leaves it empty, and the dialogs then offer
    ''' a single program filter.
    ''' </summary>
    Private m_estfileb As String

    ''' <summary>
    ''' Name of the current data file, without its folder. It equals a NomeNuovoFile result until a
    ''' file is opened or saved under another name.
    ''' </summary>
    Private m_nomefile As String

    ''' <summary>
    ''' Folder of the current data file. The constructor trims any trailing separator. Startup
    ''' replaces the value with the working folder, and the open and save dialogs replace it with
    ''' the chosen folder.
    ''' </summary>
    Private m_cartella As String

    ''' <summary>
    ''' The caller sets this through DatiModificati when data change. A successful new, open or save
    ''' clears it, and ProgNuovoFile, ProgApriFile and ProgEsciFile read it to decide whether to
    ''' offer a save.
    ''' </summary>
    Private m_datimod As Boolean

    ''' <summary>
    ''' Release text of the program. It appears in the title, the trace, the report file and the
    ''' mail subject, and it is handed to the hardware key check.
    ''' </summary>
    Private m_relmod As String

    ''' <summary>
    ''' Module indices handed to the key check. With PasswordSecca protection an empty array means
    ''' demo mode without reading the password.
    ''' </summary>
    Private m_modpro As MideVan03.Chiave.IndiceModulo()

    ''' <summary>
    ''' Registration code. Crittografia protection matches it against the registry data, and
    ''' IdChiaveSecca protection compares it case-sensitively with the user's "idchiave" value.
    ''' </summary>
    Private m_codreg As String

    ''' <summary>
    ''' Set at startup from the command line. It picks which folder reader runs, and with a hardware
    ''' key a standalone run is never taken as full.
    ''' </summary>
    Private m_autonomo As Boolean

    ''' <summary>
    ''' While True, the default, a detected first run of the standalone program may create its
    ''' folders. The caller can clear it through ControllaPrimaEsecuzione before AvvioProgramma.
    ''' </summary>
    Private m_peseccon As Boolean

    ''' <summary>
    ''' True only when startup detected a first standalone run and m_peseccon allowed the folders to
    ''' be created.
    ''' </summary>
    Private m_pesecese As Boolean

    ''' <summary>
    ''' Demo flag. After startup at most one of m_demo_attiva and m_libera_attiva is True, and both
    ''' False means the full version; every protection branch and the release check keep this rule.
    ''' </summary>
    Private m_demo_attiva As Boolean

    ''' <summary>
    ''' Free-mode flag. Labels and licence texts test it only after m_demo_attiva.
    ''' </summary>
    Private m_libera_attiva As Boolean

    ''' <summary>
    ''' Empty until startup sets it to "it" or "en". Most methods compare it case-insensitively with
    ''' "en" and treat any other value, Nothing included, as Italian.
    ''' </summary>
    Private m_cl As String

    ''' <summary>
    ''' Registration data read from the registry for Crittografia protection; IntestazioneProgramma
    ''' reads it again on each call.
    ''' </summary>
    Private m_dmod As New EstWinRegistry.DatiModulo

    ''' <summary>
    ''' User data (name, e-mail, SMTP server, key id) read from the settings folder.
    ''' </summary>
    Private m_dute As EstPrinera.DatiUtente

    ''' <summary>
    ''' Material properties in the NTC08 form, read from "PropMateriali.tx1" in the working folder.
    ''' </summary>
    Private m_prma08 As EstPrinera.PropMaterialiNTC08

    ''' <summary>
    ''' Material properties in the NTC18 form, read from the same "PropMateriali.tx1" file as
    ''' m_prma08.
    ''' </summary>
    Private m_prma18 As EstPrinera.PropMaterialiNTC18

    ''' <summary>
    ''' Unit-of-measure conventions, filled from the working-folder parameters by
    ''' EstPrinera.LeggiParametriLavoro.
    ''' </summary>
    Private m_cumis As UMisConvenzioni

    ''' <summary>
    ''' Print options. CfgLeggi seeds them from the configuration, ApriAnteprimaStampa replaces them
    ''' and CfgSalva stores them on exit.
    ''' </summary>
    Private m_opzstampa As AppStampa.Impostazioni

    ''' <summary>
    ''' Generator of default global parameters. When it is Nothing, startup skips the global
    ''' parameters entirely.
    ''' </summary>
    Private m_param_globdef As App.GeneraParametriDefault
    ''' <summary>
    ''' Global category names. Index i here matches index i of m_param_glob, and the overloads
    ''' taking an index look the name up here.
    ''' </summary>
    Private m_param_globnomi As String()
    ''' <summary>
    ''' Global parameter sets, one per name. The array stays Nothing until startup sizes and loads
    ''' it, which happens only when m_param_globdef is set.
    ''' </summary>
    Private m_param_glob As PrmParametri()

    ''' <summary>
    ''' Generator of default local parameters. When it is Nothing, startup skips the local
    ''' parameters.
    ''' </summary>
    Private m_param_locdef As App.GeneraParametriDefault
    ''' <summary>
    ''' Local category names, matched by index with m_param_loc.
    ''' </summary>
    Private m_param_locnomi As String()
    ''' <summary>
    ''' Local parameter sets. They are loaded from both the custom and the working folder, and the
    ''' array stays Nothing without a generator.
    ''' </summary>
    Private m_param_loc As PrmParametri()

    ''' <summary>
    ''' nomefile is both input, the name proposed in the dialog, and output. cartella is output
    ''' only. On Cancel the method returns False and leaves both ByRef arguments as they were.
    ''' </summary>
    Friend Shared Function ImpostaSalvaFile(ByVal dlg As SaveFileDialog, ByVal nomedir As String, ByVal estfile As String, ByVal estfileb As String, ByRef nomefile As String, ByRef cartella As String) As Boolean


        'Determina filtro per finestra salva
        If String.IsNullOrEmpty(estfileb) Then
            ' Two filter entries, for example with estfile "mdv": program files "*.mdv" at index 1
            ' and all files at index 2.
            dlg.Filter = "File " & Direttori.titoloprog & " (*." & estfile & ")|*." & estfile & "|Tutti i file (*.*)|*.*"
        Else
            ' Three entries. The second extension sits at index 2 and "all files" moves to index
            ' 3.
            dlg.Filter = "File " & Direttori.titoloprog & " (*." & estfile & ")|*." & estfile & "|File " & Direttori.titoloprog & " (*." & estfileb & ")|*." & estfileb & "|Tutti i file (*.*)|*.*"
        End If

        ' A name typed without an extension gets estfile appended by the dialog.
        dlg.DefaultExt = estfile           'Estensione di default
        dlg.FilterIndex = 1                'Selezionato per default il primo filtro
        dlg.InitialDirectory = nomedir        'Directory di default nel cui creare e aprire i files
        ' Proposes the current name, so a plain save-as keeps the file name and lets the user
        ' change only the folder.
        dlg.FileName = nomefile             'Nome di default del file


        'Visualizza la finestra di salvataggio di file
        If dlg.ShowDialog() = DialogResult.OK Then

            'Deduce nome e cartella del file 
            nomefile = Path.GetFileName(dlg.FileName)
            ' GetDirectoryName gives the folder without a trailing separator, except for a drive
            ' root such as "C:\", which IntestazioneProgramma trims for display.
            cartella = Path.GetDirectoryName(dlg.FileName)

            'Richiede salvataggio file
            Return True

        Else

            'Interrogazione annullata
            Return False

        End If

    End Function

    Friend Shared Function ImpostaApriFile(ByVal dlg As OpenFileDialog, _
        ByVal nomedir As String, ByVal estfile As String, ByVal estfileb As String, ByRef nomefile As String, _
        ByRef cartella As String) As Boolean

        '----------------------------------------------------------------------------------
        'Funzione che consente di selezionare un file di apertura, riconoscendo sia il 
        'Titolo del programma fornito, sia le estensioni utilizzate (estfile,estfileb)
        'Viene inoltre ritornata la cartella di lavoro, deducendola dal percorso del 
        'file selezionato.
        '----------------------------------------------------------------------------------

        'Determina filtro
        If String.IsNullOrEmpty(estfileb) Then
            ' Same filter layout as ImpostaSalvaFile, so FilterIndex 1 again selects the main
            ' extension.
            dlg.Filter = "File " & Direttori.titoloprog & " (*." & estfile & ")|*." & estfile & "|Tutti i file (*.*)|*.*"
        Else
            dlg.Filter = "File " & Direttori.titoloprog & " (*." & estfile & ")|*." & estfile & "|File " & Direttori.titoloprog & " (*." & estfileb & ")|*." & estfileb & "|Tutti i file (*.*)|*.*"
        End If

        dlg.FilterIndex = 1                     'Selezionato per default il primo filtro    
        dlg.DefaultExt = estfile                'Estensione di default
        dlg.InitialDirectory = nomedir          'Directory di default
        ' Puts a wildcard in the name box instead of a real name. On OK the chosen file replaces
        ' it.
        dlg.FileName = "*." & estfile           'Filtro interrogazione nome file


        'Visualizza la finestra di apertura di file
        If dlg.ShowDialog = DialogResult.OK Then

            'Ritorna cartella e nome file
            nomefile = Path.GetFileName(dlg.FileName)
            ' The folder goes back through cartella, while nomefile holds only the name part of
            ' the selection.
            cartella = Path.GetDirectoryName(dlg.FileName)

            Return True

        Else

            'Operazione interrotta
            Return False

        End If

    End Function

    ''' <summary>
    ''' The default report name is the ini name plus "_relazione", for example "geo_relazione" when
    ''' Direttori.inifile is "geo".
    ''' </summary>
    Friend Shared Function ImpostaSalvaRelazione(ByVal dlg As SaveFileDialog, ByVal nomedir As String, ByRef nomefile As String) As Boolean

        Return App.ImpostaSalvaRelazione(dlg, Direttori.titoloprog, nomedir, Direttori.inifile & "_relazione", nomefile)

    End Function

    ''' <summary>
    ''' Writes an already generated report in the format picked in the dialog, using the dialog's
    ''' FileName and FilterIndex as they were left by the last ShowDialog. It returns True when the
    ''' writer finishes without an exception.
    ''' </summary>
    Friend Shared Function EseguiSalvaRelazione(ByVal dlg As SaveFileDialog, ByVal relmod As String, ByVal rl As RelRelazione) As Boolean

        Dim nomefile As String
        Dim indexfile As Integer


        'Separa nome file e indice formato scelto
        nomefile = dlg.FileName
        ' FilterIndex is one-based. Positions 1 to 5 map in order to RTF, HTML, WordML 2003, Word
        ' through EstOffice and plain text, so the filter list given to the dialog must keep that
        ' order.
        indexfile = dlg.FilterIndex


        'Verifica indexfile
        If indexfile < 1 Or indexfile > 5 Then

            Dim estfile As String

            estfile = Path.GetExtension(nomefile).ToLower()
            MessageBox.Show("Formato non riconoscito: """ & estfile & """.", Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End If

        ' An exception from any writer is shown together with the file name and turned into False,
        ' so callers only see the Boolean.
        Try

            Select Case indexfile


                Case 1
                    App.RelGeneraRtf(rl, nomefile, True)
                Case 2
                    App.RelGeneraHtml(rl, nomefile, True)
                Case 3
                    App.RelGeneraWordML2003(rl, nomefile, True)
                Case 4
                    EstOffice.RelGeneraWord(rl, nomefile)
                Case 5
                    App.RelGeneraTxt(rl, nomefile, True)
                Case 6
                    App.RelSalvaXML(rl, nomefile, Direttori.titoloprog, relmod)

            End Select


        Catch ex As Exception

            'Visualizza messaggio di errore
            Dim mesg As String
            mesg = "Impossibile salvare il file """ & _
                nomefile & """." & Environment.NewLine & ex.Message
            MessageBox.Show(mesg, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False

        End Try

        Return True

    End Function

    ''' <summary>
    ''' Thin wrapper that keeps the shared-method signature used by the Prog*DXF methods.
    ''' </summary>
    Friend Shared Function ImpostaApriDXF(ByVal dlg As OpenFileDialog, ByVal nomedir As String, ByRef nomefile As String) As Boolean

        Return App.ImpostaApriDXF(dlg, nomedir, nomefile)

    End Function

    Friend Shared Function ImpostaSalvaDXF(ByVal dlg As SaveFileDialog, ByVal nomedir As String, ByRef nomefile As String) As Boolean

        ' The default drawing name is the ini name plus "_disegno", for example "geo_disegno".
        Return App.ImpostaSalvaDXF(dlg, nomedir, Direttori.inifile & "_disegno", nomefile)

    End Function

    Friend Shared Function ImpostaSalvaJpg(ByVal dlg As SaveFileDialog, ByVal nomedir As String, ByRef nomefile As String) As Boolean

        ' The default image name is the ini name plus "_img".
        Return App.ImpostaSalvaJPg(dlg, nomedir, Direttori.inifile & "_img", nomefile)

    End Function

    ''' <summary>
    ''' Short form for programs with a single data extension. It passes String.Empty as the second
    ''' extension, so the dialogs show two filter entries.
    ''' </summary>
    Public Sub New(ByVal daticmd As String, ByVal parprote As Est.LivelloProtezione, _
                ByVal titoloprog As String, ByVal inifile As String, ByVal estfile As String, _
                ByVal relmod As String, ByVal modpro As MideVan03.Chiave.IndiceModulo(), _
                ByVal codreg As String, ByVal param_globdef As App.GeneraParametriDefault, _
                ByVal param_globnomi As String(), ByVal param_locdef As App.GeneraParametriDefault, _
                ByVal param_locnomi As String())

        Me.New(daticmd, parprote, _
           titoloprog, inifile, estfile, String.Empty, _
           relmod, modpro, _
           codreg, param_globdef, _
           param_globnomi, param_locdef, param_locnomi)

    End Sub

    ''' <summary>
    ''' Stores the configuration and creates empty data holders. Nothing is read from disk here; the
    ''' reading happens in AvvioProgramma.
    ''' </summary>
    Public Sub New(ByVal daticmd As String, ByVal parprote As Est.LivelloProtezione, _
                ByVal titoloprog As String, ByVal inifile As String, ByVal estfile As String, _
                ByVal estfileb As String, _
                ByVal relmod As String, ByVal modpro As MideVan03.Chiave.IndiceModulo(), _
                ByVal codreg As String, ByVal param_globdef As App.GeneraParametriDefault, _
                ByVal param_globnomi As String(), ByVal param_locdef As App.GeneraParametriDefault, _
                ByVal param_locnomi As String())

        'Acquisizione dati
        m_daticmd = daticmd
        ' Protection level, fixed for the session. It picks the licence branch in
        ' EseguiAvvioProgramma and the title suffix in IntestazioneProgramma.
        m_parprote = parprote

        'Acquisizione nomi importanti
        Direttori.titoloprog = titoloprog
        ' Shared Direttori fields, overwritten by every instance. NomeNuovoFile below reads
        ' inifile, so they must be set first.
        Direttori.inifile = inifile


        'Acquisizione nomi file
        m_estfile = estfile
        ' Must be set before NomeNuovoFile runs, since that method builds the name from m_estfile.
        m_estfileb = estfileb
        ' m_cl is still Nothing here, which never equals "en", so the Italian stem is used:
        ' inifile "geo" and extension "mdv" give "geo_nuovo.mdv". ProgSalvaFile relies on
        ' recognising this name.
        m_nomefile = NomeNuovoFile()


        'Inizializzazione cartella di lavoro
        m_cartella = Environment.GetFolderPath(Environment.SpecialFolder.Personal)


        'Leva backslash se presente
        If m_cartella.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            ' For example "D:\Docs\" becomes "D:\Docs", which keeps the rule that folders are
            ' joined with DirectorySeparatorChar and carry no trailing separator.
            m_cartella = m_cartella.Substring(0, m_cartella.Length() - 1)
        End If


        'Imposta stato di modifica sui dati
        m_datimod = False


        'Acquisizione release programma
        m_relmod = relmod


        'Acquisizione indici moduli da proteggere
        m_modpro = modpro


        'Acquisizione codice registrazione
        m_codreg = codreg


        'Inizializzazione flag programma autonomo
        m_autonomo = False


        'Inizializzazione flag controllo prima esecuzione
        m_peseccon = True


        'Inizializzazione flag prima esecuzione eseguita
        m_pesecese = False


        'Inizializzazione flag modalità demo attiva
        m_demo_attiva = False


        'Inizializzazione flag modalità libera attiva
        m_libera_attiva = False


        'Inizializzazione codice lingua
        m_cl = String.Empty


        'Creazione classe di dati directory Prinera
        Direttori.ddol = New MideVan03.DatiCartelle()


        'Creazione classe di dati chiave
        Chiave.dkey = New MideVan03.DatiChiave()


        'Creazione dati utente, materiali, unità di misura e stampa
        m_dute = New EstPrinera.DatiUtente()
        ' Direttori.ddol and Chiave.dkey were just replaced with fresh shared objects, so building
        ' a second instance also resets folder and key data for every holder.
        m_prma08 = New EstPrinera.PropMaterialiNTC08()
        m_prma18 = New EstPrinera.PropMaterialiNTC18()
        m_cumis = New UMisConvenzioni()
        m_opzstampa = New AppStampa.Impostazioni()

        ' The generators and names are only stored here. The parameter arrays are sized and filled
        ' in EseguiAvvioProgramma.
        m_param_globdef = param_globdef
        m_param_globnomi = param_globnomi
        m_param_locdef = param_locdef
        m_param_locnomi = param_locnomi

    End Sub

    ''' <summary>
    ''' Reads a shared constant of Direttori.
    ''' </summary>
    Public ReadOnly Property NomeDitta() As String
        Get
            Return Direttori.NOMEDITTA
        End Get
    End Property


    Public ReadOnly Property TitoloProg() As String
        Get
            Return Direttori.titoloprog
        End Get
    End Property

    Public ReadOnly Property Release() As String
        Get
            Return m_relmod
        End Get
    End Property

    Public ReadOnly Property IniFile() As String
        Get
            Return Direttori.inifile
        End Get
    End Property


    Public ReadOnly Property EstFile() As String
        Get
            Return m_estfile
        End Get
    End Property

    Public ReadOnly Property EstFileBin() As String
        Get
            Return m_estfileb
        End Get
    End Property

    ''' <summary>
    ''' The setter changes neither m_cartella nor m_datimod, so a caller that renames the file must
    ''' keep the folder and the modified flag right itself.
    ''' </summary>
    Public Property NomeFile() As String
        Get
            Return m_nomefile
        End Get
        Set(ByVal Value As String)
            m_nomefile = Value
        End Set
    End Property

    Public ReadOnly Property CartellaFile() As String
        Get
            Return m_cartella
        End Get
    End Property


    ''' <summary>
    ''' The Prog* methods clear this flag after a successful save or open. Setting it is left to the
    ''' caller whenever the data change.
    ''' </summary>
    Public Property DatiModificati() As Boolean
        Get
            Return m_datimod
        End Get
        Set(ByVal Value As Boolean)

            m_datimod = Value

        End Set

    End Property

    ''' <summary>
    ''' Holds either the constructor argument or the process command line read at startup.
    ''' </summary>
    Public ReadOnly Property DatiCmd() As String
        Get
            Return m_daticmd
        End Get
    End Property

    Public ReadOnly Property Autonomo() As Boolean
        Get
            Return m_autonomo
        End Get
    End Property

    ''' <summary>
    ''' Only has an effect when set before AvvioProgramma; it decides whether a first standalone run
    ''' may create its folders.
    ''' </summary>
    Public Property ControllaPrimaEsecuzione() As Boolean
        Get
            Return m_peseccon
        End Get
        Set(ByVal Value As Boolean)
            m_peseccon = Value
        End Set
    End Property

    Public ReadOnly Property PrimaEsecuzioneEseguita() As Boolean
        Get
            Return m_pesecese
        End Get
    End Property

    Public ReadOnly Property DemoAttiva() As Boolean
        Get
            Return m_demo_attiva
        End Get
    End Property

    Public ReadOnly Property LiberaAttiva() As Boolean
        Get
            Return m_libera_attiva
        End Get
    End Property

    ''' <summary>
    ''' The getter returns the stored code as it is. The setter stores any value but changes the UI
    ''' culture only for "it" or "en".
    ''' </summary>
    Public Property CodiceLingua() As String
        Get
            Return m_cl
        End Get
        Set(ByVal Value As String)

            m_cl = Value

            Try
                ' The comparison ignores case, so "IT" also selects it-IT. A failure to build or
                ' apply the culture is ignored, and the stored code stays changed.
                If String.Compare(m_cl, "it", True) = 0 Then
                    Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("it-IT")
                ElseIf String.Compare(m_cl, "en", True) = 0 Then
                    Threading.Thread.CurrentThread.CurrentUICulture = New Globalization.CultureInfo("en-US")
                End If
            Catch ex As Exception

            End Try

        End Set
    End Property

    Public ReadOnly Property Protezione() As Est.LivelloProtezione
        Get
            Return m_parprote
        End Get
    End Property


    ''' <summary>
    ''' These folder properties read the shared Direttori.ddol, so they hold data only after the
    ''' folder reading in EseguiAvvioProgramma.
    ''' </summary>
    Public ReadOnly Property NomeLavoro() As String
        Get
            Return Direttori.ddol.lavoro
        End Get
    End Property

    Public ReadOnly Property DirLavoro() As String
        Get
            Return Direttori.ddol.dirlav
        End Get
    End Property

    Public ReadOnly Property DirRoot() As String
        Get
            Return Direttori.ddol.diroot
        End Get
    End Property

    Public ReadOnly Property DirImpostazioni() As String
        Get
            Return Direttori.ddol.dirimp
        End Get
    End Property

    Public ReadOnly Property DirProgra() As String
        Get
            Return Direttori.ddol.dirpro
        End Get
    End Property

    Public ReadOnly Property DirDriver() As String
        Get
            Return Direttori.ddol.dirdri
        End Get
    End Property

    Public ReadOnly Property DirCustom() As String
        Get
            Return Direttori.ddol.dircus
        End Get
    End Property

    Public ReadOnly Property DirHelp() As String
        Get
            Return Direttori.ddol.dirhel
        End Get
    End Property

    Public ReadOnly Property DirManuali() As String
        Get
            Return Direttori.ddol.dirman
        End Get
    End Property

    Public ReadOnly Property DirVideocorso() As String
        Get
            Return Direttori.ddol.dirvid
        End Get
    End Property

    Public ReadOnly Property DirTemp() As String
        Get
            Return Direttori.ddol.dirtmp
        End Get
    End Property

    Public ReadOnly Property DatiUtente() As EstPrinera.DatiUtente
        Get
            Return m_dute
        End Get
    End Property

    Public ReadOnly Property PropMateriali08() As EstPrinera.PropMaterialiNTC08
        Get
            Return m_prma08
        End Get
    End Property

    Public ReadOnly Property PropMateriali18() As EstPrinera.PropMaterialiNTC18
        Get
            Return m_prma18
        End Get
    End Property

    ''' <summary>
    ''' Default property, so an instance can be indexed directly. It throws if the global parameters
    ''' were never loaded or if i is outside 0 to names count minus 1.
    ''' </summary>
    Default Public ReadOnly Property ParGlo(ByVal i As Integer) As PrmParametri
        Get
            Return m_param_glob(i)
        End Get
    End Property

    ''' <summary>
    ''' Local counterpart of ParGlo, with the same index range and the same dependence on startup
    ''' having loaded the array.
    ''' </summary>
    Public ReadOnly Property ParLoc(ByVal i As Integer) As PrmParametri
        Get
            Return m_param_loc(i)
        End Get
    End Property

    Public ReadOnly Property UnitaMisura() As UMisConvenzioni
        Get
            Return m_cumis
        End Get
    End Property

    Public ReadOnly Property OpzioniStampa() As AppStampa.Impostazioni
        Get
            Return m_opzstampa
        End Get
    End Property


    ''' <returns>Flag in errore.</returns>
    ''' <remarks>Da eseguire all'avvio del programma.</remarks>
    Public Function AvvioProgramma() As Boolean

        ' Runs the whole startup once and returns the result of EseguiAvvioProgramma: False when a
        ' folder, key-release or parameter step stopped it.
        Dim nomefiletrace As String = String.Empty
        Dim fs As FileStream = Nothing
        Dim twtl As TextWriterTraceListener = Nothing
        Dim flagerrore As Boolean = False
        Dim dt As DateTime

        'Acquisizione data inizio
        dt = DateTime.Now


        'Attivazione gestione eccezione
        If m_daticmd = String.Empty And Not (m_parprote = Est.LivelloProtezione.Nessuno) Then

            ' The handlers are hooked only for protected runs started without command-line data.
            ' In VB a Nothing string compares equal to String.Empty here. At exit the
            ' configuration is saved; crashes are appended to the trace file.
            AddHandler Application.ApplicationExit, AddressOf Application_ApplicationExit

            AddHandler Application.ThreadException, AddressOf Application_ThreadException
            ' Sends UI-thread exceptions to the ThreadException handler instead of the default
            ' dialog. This mode has to be set before the first window is created, which is why it
            ' comes here at the start.
            Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)

            ' Catches exceptions from other threads. They still end the process, but their message
            ' and stack trace reach the trace file first.
            AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf Application_UnhandledException

            m_ge.AttivaGestione()

        End If

        'Listener della classe Trace
        Try
            ' The trace file is recreated on each start, because FileMode.Create truncates it. If
            ' the folder is missing or locked, the Catch leaves fs and twtl as Nothing and startup
            ' goes on without the file log.
            nomefiletrace = Me.NomeFileTrace()
            fs = New FileStream(nomefiletrace, FileMode.Create)
            twtl = New TextWriterTraceListener(fs)
            System.Diagnostics.Trace.Listeners.Add(twtl)
        Catch ex As Exception
            fs = Nothing
            twtl = Nothing
        End Try

        'Emissione messaggi di tipo Trace
        Trace.WriteLine("Programma : " & Direttori.titoloprog)
        Trace.WriteLine("Versione  : " & m_relmod)
        Trace.WriteLine(dt.ToLongDateString & " - " & dt.ToLongTimeString)
        Trace.WriteLine("-")
        Trace.WriteLine("Procedura ""AvvioProgramma"" avviata.")
        Trace.Indent()

        'Lettura dati di configurazione
        Me.CfgLeggi()

        'Verifica modalità avvio da dati di configurazione e da applicazione principale
        If Application.MessageLoop Then
            ' A thread that already runs a message loop cannot start the splash form's own
            ' Application.Run. When called from a running loop, the splash or unset mode therefore
            ' becomes "MessageBox", while any other configured value is kept.
            If m_mavv Is Nothing OrElse m_mavv = "SplashScreen" Then
                m_mavv = "MessageBox"
            End If
        End If

        'Avvio parametrizzato
        If m_mavv Is Nothing OrElse m_mavv = "SplashScreen" Then
            ' A missing configuration section leaves m_mavv as Nothing, so the splash form is the
            ' default.
            flagerrore = AvvioProgrammaSplashScreen()
        ElseIf m_mavv = "MessageBox" Then
            flagerrore = AvvioProgrammaMessageBox(True, True, True)
        Else
            ' Any other configured value runs startup with no listeners at all.
            flagerrore = AvvioProgrammaMessageBox(False, False, False)
        End If

        ' Trace indentation is shared process-wide, so each Indent is paired with an Unindent
        ' before the closing line.
        Trace.Unindent()
        Trace.WriteLine("Procedura ""AvvioProgramma"" conclusa. Valore restituito: " & flagerrore.ToString)

        'Chiusura gestione file caso apertura ok
        If Not (fs Is Nothing) And Not (twtl Is Nothing) Then
            ' Flush before removing the listener, so the buffered lines reach the file. Both
            ' objects are closed only when opening them succeeded.
            twtl.Flush()
            Trace.Listeners.Remove(twtl)
            fs.Close()
        End If

        Return flagerrore

    End Function

    ''' <summary>
    ''' Each flag decides whether its message group (folders, key, everything else) gets its own
    ''' message-box listener or Nothing.
    ''' </summary>
    Private Function AvvioProgrammaMessageBox(ByVal msg_dir As Boolean, ByVal msg_chiave As Boolean, ByVal msg_altro As Boolean) As Boolean

        Dim flagesito As Boolean
        Dim ma As IMsgAscoltatore
        Dim mc As IMsgAscoltatore
        Dim md As IMsgAscoltatore

        Trace.WriteLine("Procedura ""AvvioProgrammaMessageBox"" avviata.")
        Trace.Indent()


        If msg_dir Then
            md = New AppMsgMessageBox()
        Else
            md = Nothing
        End If

        If msg_chiave Then
            mc = New AppMsgMessageBox()
        Else
            mc = Nothing
        End If

        If msg_altro Then
            ma = New AppMsgMessageBox()
        Else
            ma = Nothing
        End If

        Trace.WriteLine("Avvio della funzione di inizializzazione.")
        ' Runs the real startup directly on the calling thread, with no splash form.
        flagesito = Me.EseguiAvvioProgramma(md, mc, ma)


        Trace.Unindent()
        Trace.WriteLine("Procedura ""AvvioProgrammaMessageBox"" conclusa. Valore restituito: " & flagesito.ToString)

        Return flagesito

    End Function

    ''' <summary>
    ''' Shows the splash form and lets it call EseguiAvvioProgramma through a delegate. The form
    ''' supplies the three listeners, and its stored result becomes this method's result.
    ''' </summary>
    Private Function AvvioProgrammaSplashScreen() As Boolean

        Dim flagesito As Boolean


        Trace.WriteLine("Procedura ""AvvioProgrammaSplashScreen"" avviata.")
        Trace.Indent()


        'Realizza schermata di avvio
        Dim av As New EstFrmAvvio()


        'Acquisizione dati
        av.AvvioProgTitolo = Direttori.titoloprog
        av.AvvioProgVersione = m_relmod
        ' The delegate takes three IMsgAscoltatore arguments, so the form decides how the startup
        ' messages are shown.
        av.AvvioFunzione = AddressOf Me.EseguiAvvioProgramma


        Trace.WriteLine("Lancio dello splash screen di inizializzazione.")
        m_ccss = True
        ' Blocks until the splash form closes. m_ccss brackets the loop so that the exit handler
        ' does not save the configuration meanwhile.
        Application.Run(av)
        m_ccss = False

        flagesito = av.AvvioFunzioneRisultato

        Trace.Unindent()
        Trace.WriteLine("Procedura ""AvvioProgrammaSplashScreen"" conclusa. Valore restituito: " & flagesito.ToString)

        Return flagesito

    End Function

    ''' <summary>
    ''' Startup core. In order it finds the folders, settles the licence flags, checks the release,
    ''' sets the language, then reads user data, materials, units and parameters, and finally
    ''' prepares the catalogs. It returns False only when a folder, key-release or parameter step
    ''' fails; otherwise it returns True whatever licence mode results.
    ''' </summary>
    Private Function EseguiAvvioProgramma(ByVal msg_dir As IMsgAscoltatore, ByVal msg_chiave As IMsgAscoltatore, ByVal msg_altro As IMsgAscoltatore) As Boolean

        Dim mdl As EstPrinera.InterfacciaMessaggi, mch As EstPrinera.InterfacciaMessaggi
        Dim flagesito As Boolean
        Dim idxser As String = String.Empty

        ' Here flagesito records only the value traced as a network installation. It never becomes
        ' the return value.
        flagesito = False


        'Realizza interfacce per lo spoglio dei messaggi
        mdl = New EstPrinera.InterfacciaMessaggi(msg_dir)
        mch = New EstPrinera.InterfacciaMessaggi(msg_chiave)

        Trace.WriteLine("Procedura ""EseguiAvvioProgramma"" avviata.")

        Trace.Indent()

        'Lettura riga di comando se non già letta
        If m_daticmd = String.Empty Then m_daticmd = Command()
        ' The process command line is read only when the constructor received an empty one.
        ' Command() returns the arguments without the program name.
        Trace.WriteLine("Riga di comando recuperata: " & m_daticmd)


        'Determina se il programma è autonomo
        m_autonomo = Direttori.ProgAutonomo(m_daticmd, Direttori.titoloprog, mdl)
        Trace.WriteLine("Programma autonomo: " & m_autonomo.ToString)


        'Lettura directories
        If m_autonomo Then

            'Lettura e metacreazione directories per programma autonomo
            Trace.WriteLine("Lettura directory, versione autonoma.")

            'Verifica se l'esecuzione è la prima
            Dim primaesecuzione As Boolean
            ' The first-run test also reads the command line. m_peseccon then decides whether the
            ' folder creation is allowed.
            primaesecuzione = Direttori.ProgPrimaEsecuzione(m_daticmd)
            If primaesecuzione Then

                Trace.WriteLine("Rilevata prima esecuzione.")

                If m_peseccon Then

                    Trace.WriteLine("Saranno create le cartelle necessarie per la prima esecuzione.")
                    m_pesecese = True

                Else

                    Trace.WriteLine("NON saranno create le cartelle necessarie per la prima esecuzionee.")
                    m_pesecese = False

                End If

            Else

                Trace.WriteLine("Rilevata esecuzione successiva alla prima.")
                m_pesecese = False

            End If

            ' Fills Direttori.ddol. m_peseccon is passed so that a first run can create the
            ' folders. A failure is fatal, and the trace is unindented before returning False.
            If Not Direttori.LeggiDirAutonomo(Direttori.titoloprog, Direttori.inifile, m_peseccon, mdl, Direttori.ddol, m_daticmd) Then

                'Errore irreversibile
                Trace.WriteLine("ERRORE FATALE")
                Trace.Unindent()
                Trace.WriteLine("Procedura ""EseguiAvvioProgramma"" conclusa.")
                Return False

            End If

            ' A standalone run is never traced as a network installation.
            flagesito = False

        Else

            'Lettura e metacreazione directories per programma non autonomo
            Trace.WriteLine("Lettura directory, versione non autonoma.")

            ' The first-run mechanism applies only to the standalone branch.
            m_pesecese = False

            ' Fills Direttori.ddol from the shared layout. A failure is fatal, just as in the
            ' standalone branch.
            If Not Direttori.LeggiDirPrinera(Direttori.titoloprog, mdl, Direttori.ddol, m_daticmd) Then

                'Errore irreversibile
                Trace.WriteLine("ERRORE FATALE")
                Trace.Unindent()
                Trace.WriteLine("Procedura ""EseguiAvvioProgramma"" conclusa.")
                Return False

            Else

                ' Reads the key "MENU.sistema" from the settings folder. Only the exact text "4"
                ' sets flagesito; a missing key or any other value leaves it False.
                If FunzioniBanali.LegPrineraIni(Direttori.ddol.dirimp, "MENU.sistema", idxser) Then

                    If idxser = "4" Then

                        flagesito = True

                    Else

                        flagesito = False

                    End If

                Else

                    flagesito = False

                End If

            End If

        End If

        'Imposta cartella di lavoro
        m_cartella = Direttori.ddol.dirlav


        'Messaggi di tipo Trace per le directories trovate
        Trace.WriteLine(" - Installazione di rete: " & flagesito.ToString())
        ' Everything below reads these folders, so the trace records the values as they were
        ' found.
        Trace.WriteLine(" - NomeLavoro   : " & Direttori.ddol.lavoro)
        Trace.WriteLine(" - Root         : " & Direttori.ddol.diroot)
        Trace.WriteLine(" - Lavoro       : " & Direttori.ddol.dirlav)
        Trace.WriteLine(" - Impostazioni : " & Direttori.ddol.dirimp)
        Trace.WriteLine(" - Progra       : " & Direttori.ddol.dirpro)
        Trace.WriteLine(" - Driver       : " & Direttori.ddol.dirdri)
        Trace.WriteLine(" - Custom       : " & Direttori.ddol.dircus)
        Trace.WriteLine(" - Help         : " & Direttori.ddol.dirhel)
        Trace.WriteLine(" - Manuali      : " & Direttori.ddol.dirman)
        Trace.WriteLine(" - Videocorso   : " & Direttori.ddol.dirvid)
        Trace.WriteLine(" - Temp         : " & Direttori.ddol.dirtmp)


        'Lettura dati della chiave di accesso
        Select Case m_parprote

            Case Est.LivelloProtezione.ChiaveHW

                Trace.WriteLine("Test chiave hardware e password.")
                ' Fills the shared Chiave.dkey. A release mismatch reported there is fatal, while
                ' a missing key only leads to demo mode.
                Chiave.VerificaProtezione(m_relmod, m_modpro, m_daticmd, mch, Direttori.titoloprog, Chiave.dkey)

                'Verifica compatibilità release
                If Not Chiave.dkey.relcor Then
                    Trace.WriteLine("RELEASE NON CORRETTA")
                    Trace.Unindent()
                    Trace.WriteLine("Procedura ""EseguiAvvioProgramma"" conclusa.")
                    Return False
                End If

                ' A missing key is only traced here. The demo decision follows below.
                If Not Chiave.dkey.trovata Then

                    'Chiave non trovata
                    Trace.WriteLine("Chiave hardware e/o password non trovata.")

                Else

                    'Chiave trovata
                    Trace.WriteLine("Chiave e password trovate e verificate.")
                    Trace.WriteLine(" - IDC   : " & Chiave.dkey.idc)
                    Trace.WriteLine(" - RCO   : " & Chiave.dkey.rco)
                    Trace.WriteLine(" - IDM   : " & Chiave.dkey.idm)
                    Trace.WriteLine(" - IDT   : " & Chiave.dkey.idt)
                    Trace.WriteLine(" - dachi : " & Chiave.dkey.dachi)

                End If

                ' Free mode can only come from the fixed password below, so it is cleared first.
                m_libera_attiva = False

                ' Even a key that was found and verified gives demo mode for a standalone run.
                If Chiave.dkey.trovata AndAlso Not m_autonomo Then

                    'Chiave trovata e verificata.
                    m_demo_attiva = False

                Else

                    'Chiave non trovata o verificata. Riscontrato programma autonomo.
                    m_demo_attiva = True

                End If

                If m_demo_attiva Then

                    Dim regolare As Boolean

                    ' The fixed password can lift demo into free mode, but never into the full
                    ' version.
                    regolare = PwdSecca.LetturaPasswordSecca(mch, Direttori.titoloprog, Direttori.ddol.diroot)

                    If regolare Then

                        m_demo_attiva = False
                        m_libera_attiva = True

                    End If

                End If

            Case Est.LivelloProtezione.Crittografia

                Trace.WriteLine("Lettura chiave di registro.")
                ' Fills m_dmod. A Ritorno of 0 means both the key and the registration code are
                ' present; any other value means demo mode.
                EstWinRegistry.LeggiRegistro(Direttori.titoloprog, m_codreg, msg_chiave, m_dmod)
                Trace.WriteLine(" - Codice      : " & m_dmod.Codice)
                Trace.WriteLine(" - Programma   : " & m_dmod.TitoloProg)
                Trace.WriteLine(" - Nome        : " & m_dmod.Nome)
                Trace.WriteLine(" - Cognome     : " & m_dmod.Cognome)
                Trace.WriteLine(" - e-mail      : " & m_dmod.EMail)

                If m_dmod.Ritorno = 0 Then

                    'Chiave e codici pronti
                    m_demo_attiva = False

                Else

                    'Chiave non trovata o codice registrazione mancante
                    m_demo_attiva = True

                End If

                m_libera_attiva = False

            Case Est.LivelloProtezione.PasswordSecca

                ' An empty module list means demo mode without reading the password.
                If m_modpro.Length > 0 Then

                    Dim regolare As Boolean

                    ' Here a valid fixed password gives the full version, unlike the hardware-key
                    ' branch where it gives free mode.
                    regolare = PwdSecca.LetturaPasswordSecca(mch, Direttori.titoloprog, Direttori.ddol.diroot)

                    If regolare Then

                        m_demo_attiva = False

                    Else

                        m_demo_attiva = True

                    End If

                Else

                    m_demo_attiva = True

                End If

                m_libera_attiva = False

            ' Starts in demo mode and leaves it only when the "idchiave" user value is read and
            ' equals m_codreg exactly, including case: "AB12" against "ab12" stays in demo mode.
            Case Est.LivelloProtezione.IdChiaveSecca

                'Inizializza modalità demo
                m_demo_attiva = True


                'Recupera ID del cliente
                If EstPrinera.LeggiDatiUtente("idchiave", idxser, Direttori.ddol.dirimp, Direttori.titoloprog, msg_altro) Then

                    'Verifica codice registrazione
                    If String.Compare(idxser, m_codreg, False) = 0 Then 'Comparazione Sensibile al caso

                        'Modalità completa
                        m_demo_attiva = False

                    End If

                End If

                m_libera_attiva = False

            Case Est.LivelloProtezione.Libera

                ' Free protection needs no check.
                m_demo_attiva = False
                m_libera_attiva = True

            Case Else

                'Programma privo di protezione, solo verifica
                Trace.WriteLine("Programma privo di protezione (versione di sviluppo).")
                ' The remaining levels, Nessuno included, let Est.ControlloChiave decide demo
                ' mode.
                m_demo_attiva = Not Est.ControlloChiave(m_parprote)
                m_libera_attiva = False

        End Select


        'Verifica release
        If m_parprote <> Est.LivelloProtezione.Nessuno Then

            Dim releasedolmen As Double
            Dim releaseint As Integer

            ' Skipped for Nessuno. For the other levels it can still force demo mode even after a
            ' valid key or password.
            releasedolmen = EstPrinera.LeggiVersionePrinera(Direttori.ddol.dirimp, Direttori.titoloprog, msg_altro)
            ' Convert.ToInt32 rounds to the nearest integer, with halves going to the even one:
            ' 19.4 gives 19, 17.5 gives 18, 20.6 gives 21.
            releaseint = Convert.ToInt32(releasedolmen)

            ' Only the whole-number releases 18, 19 and 20 pass. Any other value forces demo mode
            ' and clears free mode.
            If releaseint <> 18 AndAlso releaseint <> 19 AndAlso releaseint <> 20 Then

                Trace.WriteLine("RELEASE NON CORRETTA")
                m_demo_attiva = True
                m_libera_attiva = False

            ElseIf Not AsmControl.AsmStatusCheck(Me.GetType(), Me, False) Then

                ' Second gate: this type's assembly must also pass AsmStatusCheck, or the session
                ' falls back to demo mode.
                Trace.WriteLine("RELEASE NON CORRETTA")
                m_demo_attiva = True
                m_libera_attiva = False

            End If

        End If

        ' The flags are final from here on. Only the trace label depends on them.
        If m_demo_attiva Then

            Trace.WriteLine("Programma avviato in versione DEMO")

        ElseIf m_libera_attiva Then

            Trace.WriteLine("Programma avviato in versione LIBERA")

        Else

            Trace.WriteLine("Programma avviato in versione COMPLETA")

        End If


        'Inizializza codice lingua
        m_cl = System.Globalization.CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
        ' Any language other than Italian becomes "en", for example "de" gives "en". The field is
        ' set directly, so unlike the CodiceLingua setter the UI culture is left alone.
        If m_cl <> "it" Then m_cl = "en"


        'Lettura dati utente
        Trace.WriteLine("Lettura dati dell'utente.")
        ' User data are read after the licence decision. The e-mail fields of the exception
        ' manager take their values from them.
        EstPrinera.LeggiDatiUtente(m_dute, Direttori.ddol.dirimp, Direttori.titoloprog, msg_altro)


        'Inizializza AppException
        m_ge.EMailMittente = m_dute.EMailUtente
        ' The sender and server come from the user data, while the recipient is a fixed support
        ' address. LeggiDatiUtente later refreshes only the sender and server.
        m_ge.EMailDestinatario = "assistenza@supporto.example"
        m_ge.EMailServer = m_dute.SmtpServer


        'Lettura proprietà materiali
        Trace.WriteLine("Lettura proprietà materiali.")
        ' Both material sets are read from the same file in the working folder, one into each
        ' object.
        EstPrinera.LeggiPropMateriali(m_prma08, Direttori.ddol.dirlav & System.IO.Path.DirectorySeparatorChar & "PropMateriali.tx1", Direttori.titoloprog, msg_altro)
        EstPrinera.LeggiPropMateriali(m_prma18, Direttori.ddol.dirlav & System.IO.Path.DirectorySeparatorChar & "PropMateriali.tx1", Direttori.titoloprog, msg_altro)


        'Lettura parametri di lavoro
        Trace.WriteLine("Lettura parametri di lavoro.")
        ' Unit conventions come from the working-folder parameters.
        EstPrinera.LeggiParametriLavoro(m_cumis, Direttori.ddol.dirlav, Direttori.titoloprog, msg_altro)

        'Caricamento dei parametri globali
        If Not (m_param_globdef Is Nothing) Then
            Trace.WriteLine("Lettura parametri globali.")
            ' One slot per category name is made before the loader fills them. A load failure is
            ' fatal. Without a generator the block is skipped and the array stays Nothing.
            ReDim m_param_glob(0 To m_param_globnomi.Length - 1)
            If Not EstPrinera.CaricaParametriGlobali(m_param_globnomi, m_param_glob, m_param_globdef, _
            Direttori.ddol.dircus, _
            Direttori.titoloprog, m_relmod, Direttori.inifile, _
            msg_altro) Then
                Trace.WriteLine("ERRORE FATALE")
                Trace.Unindent()
                Trace.WriteLine("Procedura ""EseguiAvvioProgramma"" conclusa.")
                Return False
            End If
        End If

        'Caricamento dei parametri locali
        If Not (m_param_locdef Is Nothing) Then
            Trace.WriteLine("Lettura parametri locali.")
            ' Local parameters are loaded from the custom folder and the working folder. As with
            ' the global ones, a failure stops startup.
            ReDim m_param_loc(0 To m_param_locnomi.Length - 1)
            If Not EstPrinera.CaricaParametriLocali(m_param_locnomi, m_param_loc, m_param_locdef, _
            Direttori.ddol.dircus, Direttori.ddol.dirlav, _
            Direttori.titoloprog, m_relmod, Direttori.inifile, _
            msg_altro) Then
                Trace.WriteLine("ERRORE FATALE")
                Trace.Unindent()
                Trace.WriteLine("Procedura ""EseguiAvvioProgramma"" conclusa.")
                Return False
            End If
        End If

        'Predisposizione cataloghi
        Trace.WriteLine("Inizializzazione file di catalogo globali.")
        ' The global catalogs go first. Each local preparation below reads its global catalog to
        ' pick the default entry.
        Me.CtlStratigrafiaPredisponi()
        Me.CtlProvaSptPredisponi()
        Me.CtlProvaCptPredisponi()

        'Predisposizione cataloghi locali
        Trace.WriteLine("Inizializzazione file di catalogo locali.")
        ' An existing local catalog is kept. A missing one is created with a single default entry.
        Me.CtlStratigrafiaPredisponiLocale()
        Me.CtlProvaSptPredisponiLocale()
        Me.CtlProvaCptPredisponiLocale()

        Trace.Unindent()
        Trace.WriteLine("Procedura ""EseguiAvvioProgramma"" conclusa.")

        ' Reached only after every step. The demo and free flags are not reflected in this value.
        Return True

    End Function

    ''' <summary>
    ''' Creates the "mideVan" group and its three sections when they are missing, then reads them
    ''' into the session state. Each creation has its own Try, so one failure does not block the
    ''' others.
    ''' </summary>
    Private Sub CfgLeggi()

        'Predisposizione dati di configurazione per l'avvio del programma
        If Not App.CfgEsisteGruppoSezioni("mideVan") Then
            Try
                App.CfgCreaGruppoSezioni(Of EstDatiProgrammaGruppoSezioniMideVan)("mideVan")
            Catch ex As Exception
            End Try
        End If
        If Not App.CfgEsisteSezioneInGruppo("mideVan", "SezioneAvvio") Then
            Try
                App.CfgCreaSezioneInGruppo(Of EstDatiProgrammaSezioneAvvio)("mideVan", "SezioneAvvio")
            Catch ex As Exception
            End Try
        End If

        'Predisposizione dati di configurazione per la segnalazione degli errori
        If Not App.CfgEsisteSezioneInGruppo("mideVan", "SezioneSegnalazioneErrori") Then
            Try
                App.CfgCreaSezioneInGruppo(Of EstDatiProgrammaSezioneSegnalazioneErrori)("mideVan", "SezioneSegnalazioneErrori")
            Catch ex As Exception
            End Try
        End If

        'Predisposizione dati di configurazione della stampa
        If Not App.CfgEsisteSezioneInGruppo("mideVan", "SezioneStampa") Then
            Try
                App.CfgCreaSezioneInGruppo(Of EstDatiProgrammaSezioneStampa)("mideVan", "SezioneStampa")
            Catch ex As Exception
            End Try
        End If

        'Lettura dati di configurazione
        Try

            ' Any failure here, such as a missing section or a failed cast, leaves m_mavv as
            ' Nothing (which means splash mode) and keeps the default reporting flags and print
            ' options.
            Dim gs As EstDatiProgrammaGruppoSezioniMideVan = DirectCast(App.CfgLeggiGruppoSezioni("mideVan"), EstDatiProgrammaGruppoSezioniMideVan)

            'Lettura dati da configurazione
            m_mavv = gs.SezioneAvvio.MetodoAvvio
            m_ge.SalvaFile = gs.SezioneSegnalazioneErrori.SalvaFile
            m_ge.RegistraEventLog = gs.SezioneSegnalazioneErrori.RegistraEventLog
            m_ge.InviaEMail = gs.SezioneSegnalazioneErrori.InviaEMail

            ' The print options are copied only when a printer name is stored, so an empty section
            ' keeps the defaults of AppStampa.Impostazioni.
            If gs.SezioneStampa.NomeStampante <> String.Empty Then

                m_opzstampa.NomeStampante = gs.SezioneStampa.NomeStampante
                m_opzstampa.OrigineCarta = gs.SezioneStampa.OrigineCarta
                m_opzstampa.FormatoCarta = gs.SezioneStampa.FormatoCarta
                m_opzstampa.OrientamentoOrizzontale = gs.SezioneStampa.OrientamentoOrizzontale
                m_opzstampa.StampaAColori = gs.SezioneStampa.StampaAColori

            End If

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Writes the current error-reporting flags and print options back into the executable's
    ''' configuration file. It runs from the exit handler, and any error is ignored.
    ''' </summary>
    Private Sub CfgSalva()

        'Salvataggio dati personalizzati
        Try

            'Apre la configurazione
            Dim fcfg As Configuration = ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None)


            'Lettura sezione segnalazione errori e aggiornamento
            Dim szeco As EstDatiProgrammaSezioneSegnalazioneErrori = DirectCast(App.CfgLeggiSezione(fcfg, "mideVan", "SezioneSegnalazioneErrori"), EstDatiProgrammaSezioneSegnalazioneErrori)
            ' These flags may have been changed elsewhere during the session and are stored as
            ' they are now.
            szeco.SalvaFile = m_ge.SalvaFile
            szeco.RegistraEventLog = m_ge.RegistraEventLog
            szeco.InviaEMail = m_ge.InviaEMail


            'Lettura sezione stampa e aggiornamento
            Dim szstp As EstDatiProgrammaSezioneStampa = DirectCast(App.CfgLeggiSezione(fcfg, "mideVan", "SezioneStampa"), EstDatiProgrammaSezioneStampa)
            ' These include any change made in ApriAnteprimaStampa, which replaces m_opzstampa.
            szstp.NomeStampante = m_opzstampa.NomeStampante
            szstp.OrigineCarta = m_opzstampa.OrigineCarta
            szstp.FormatoCarta = m_opzstampa.FormatoCarta
            szstp.OrientamentoOrizzontale = m_opzstampa.OrientamentoOrizzontale
            szstp.StampaAColori = m_opzstampa.StampaAColori


            'Salva configurazione
            fcfg.Save(ConfigurationSaveMode.Minimal)

        Catch ex As Exception
        End Try

    End Sub

    Private Sub Application_ThreadException(ByVal sender As Object, ByVal e As System.Threading.ThreadExceptionEventArgs)

        ' Both the UI-thread and the unhandled-domain exceptions end up in Application_Exception.
        Application_Exception(e.Exception)

    End Sub

    Private Sub Application_UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)

        ' The domain event carries an Object, which is cast to Exception to reuse the same writer.
        Application_Exception(CType(e.ExceptionObject, Exception))

    End Sub

    ''' <summary>
    ''' Appends the message and stack trace to the trace file, opened with append True so the
    ''' startup log stays. Failures are swallowed, so the handler never throws again.
    ''' </summary>
    Private Sub Application_Exception(ByVal ex As Exception)

        Try
            'Testo del messaggio
            Dim msgm As String = String.Format("Si è verificato un errore:{0}{0}{1}{0}{0}{2}", _
                                Environment.NewLine, ex.Message, ex.StackTrace)

            'Scrive su file di trace
            Dim sw As System.IO.StreamWriter = New System.IO.StreamWriter(NomeFileTrace, True)
            sw.Write(msgm)
            sw.Close()
        Catch ex1 As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Runs at most once, because it unhooks itself before saving. While the splash loop runs
    ''' (m_ccss True) it does nothing and stays hooked.
    ''' </summary>
    Private Sub Application_ApplicationExit(ByVal sender As Object, ByVal e As System.EventArgs)

        If Not m_ccss Then

            RemoveHandler Application.ApplicationExit, AddressOf Application_ApplicationExit

            'Salvataggio dati di configurazione
            Me.CfgSalva()

        End If

    End Sub

    ''' <summary>
    ''' Example: startup path "C:\Prog\Bin" and title "Geo Calc" give
    ''' "C:\Prog\temp\Geo_Calc_TraceLog.log". Spaces in the title become underscores.
    ''' </summary>
    Public Function NomeFileTrace() As String

        Dim stapat As String
        Dim indpat As Integer


        'Acquisizione percorso di avvio
        stapat = Application.StartupPath


        'Acquisizione cartella superiore e della sua sottocartella "temp"
        indpat = stapat.LastIndexOf(System.IO.Path.DirectorySeparatorChar)
        ' When the startup path has no separator after its first character, the log goes straight
        ' into that path and no "temp" folder is added.
        If indpat > 0 Then
            stapat = stapat.Substring(0, indpat)
            stapat = stapat & System.IO.Path.DirectorySeparatorChar & "temp"
        End If

        'Determina nome del file di trace
        NomeFileTrace = stapat & System.IO.Path.DirectorySeparatorChar & Direttori.titoloprog.Replace(" "c, "_"c) & "_TraceLog.log"

    End Function

    ''' <summary>
    ''' Default form of the title, with the file name included.
    ''' </summary>
    Public Function IntestazioneProgramma() As String

        Return IntestazioneProgramma(True)

    End Function

    ''' <summary>
    ''' Builds the title as: title, " - ", Direttori.NOMEDITTA and release, an optional licence tag,
    ''' " - " and the folder, the optional file name after a separator, and " - TEST" when the
    ''' command line asks for it. nf False leaves out the file name.
    ''' </summary>
    Public Function IntestazioneProgramma(ByVal nf As Boolean) As String

        IntestazioneProgramma = String.Empty

        'Deduce testo da visualizzare nella barra del titolo
        'relativa al nome del programma e alla release
        IntestazioneProgramma = Direttori.titoloprog & " - " & _
                                Direttori.NOMEDITTA & " " & _
                                m_relmod

        ' Demo mode wins over free mode. The tag is English only when m_cl is "en".
        If m_demo_attiva Then

            If String.Compare(m_cl, "en", True) = 0 Then

                IntestazioneProgramma = IntestazioneProgramma & " [DEMO VERSION]"

            Else

                IntestazioneProgramma = IntestazioneProgramma & " [VERSIONE DEMO]"

            End If

        ElseIf m_libera_attiva Then

            If String.Compare(m_cl, "en", True) = 0 Then

                IntestazioneProgramma = IntestazioneProgramma & " [FREE VERSION]"

            Else

                IntestazioneProgramma = IntestazioneProgramma & " [VERSIONE LIBERA]"

            End If

        Else

            ' Only the full version under Crittografia shows the registered name and e-mail. The
            ' registry is read again on every call, with no listener.
            If m_parprote = Est.LivelloProtezione.Crittografia Then

                'Legge codici registrazione
                EstWinRegistry.LeggiRegistro(Direttori.titoloprog, m_codreg, Nothing, m_dmod)

                If m_dmod.Ritorno = 0 Then

                    'Programma con codice
                    IntestazioneProgramma = IntestazioneProgramma & String.Format(" [{0} {1} {2}]", m_dmod.Nome, m_dmod.Cognome, m_dmod.EMail)

                End If

            End If

        End If

        'Cartella senza separatore finale
        If m_cartella.EndsWith(System.IO.Path.DirectorySeparatorChar) Then
            ' A drive root such as "C:\" keeps its separator, so it is trimmed here to avoid a
            ' doubled separator before the file name.
            IntestazioneProgramma = IntestazioneProgramma & " - " & m_cartella.Substring(0, m_cartella.Length - 1)
        Else
            IntestazioneProgramma = IntestazioneProgramma & " - " & m_cartella
        End If


        'File se non vuoto
        If nf Then
            ' An empty file name adds nothing, so the title then ends with the folder.
            If Not m_nomefile = String.Empty Then IntestazioneProgramma = IntestazioneProgramma & System.IO.Path.DirectorySeparatorChar & m_nomefile
        End If


        'Indica in titolo ambiente di test
        If m_daticmd.IndexOf("test=1") >= 0 Then
            ' Matches "test=1" anywhere in the command line, so for example "-test=1" also marks
            ' the title.
            IntestazioneProgramma = IntestazioneProgramma & " - TEST"
        End If

    End Function

    ''' <summary>
    ''' Gives "new_file" for English and "nuovo" otherwise, so the result depends on the language at
    ''' the time of the call.
    ''' </summary>
    Public Function NomeNuovoFile() As String

        If String.Compare(m_cl, "en", True) = 0 Then

            Return NomeNuovoFile("new_file")

        Else

            Return NomeNuovoFile("nuovo")

        End If

    End Function

    Public Function NomeNuovoFile(ByVal pcn As String) As String

        If String.IsNullOrEmpty(Direttori.inifile) Then

            ' With an empty ini name only the stem and extension remain, for example "nuovo.mdv".
            NomeNuovoFile = String.Format("{0}.{1}", pcn, m_estfile)

        Else

            ' For example inifile "geo", pcn "nuovo" and extension "mdv" give "geo_nuovo.mdv".
            NomeNuovoFile = String.Format("{0}_{1}.{2}", Direttori.inifile, pcn, m_estfile)

        End If

    End Function

    ''' <summary>
    ''' Builds one base name and derives the data, report and table file names from it. ndl gets the
    ''' working folder. Empty inif or estf fall back to the ini name and m_estfile, and an empty
    ''' estrel or esttav gives an empty output.
    ''' </summary>
    Public Sub NomiFileSalvaTutto(ByVal pcn As String, ByVal inif As String, _
                ByVal estf As String, ByVal estrel As String, _
                ByVal esttav As String, _
                ByVal aggcl As Boolean, ByVal sc As String, _
                ByRef ndl As String, ByRef nf As String, _
                ByRef nr As String, ByRef nt As String)

        Dim nin As String
        Dim ine As String

        'Determina nomi di default
        nin = If(String.IsNullOrEmpty(inif), Direttori.inifile, inif)
        ' These fall-backs make empty arguments take the session defaults instead of producing
        ' names like ".".
        ine = If(String.IsNullOrEmpty(estf), m_estfile, estf)

        Dim cbn As String = String.Empty

        ' Without a subfolder, aggcl decides whether the working folder is put in front. Otherwise
        ' the name is relative.
        If String.IsNullOrEmpty(sc) Then

            If aggcl Then

                If String.IsNullOrEmpty(nin) Then

                    cbn = String.Format("{0}{1}{2}", _
                            Direttori.ddol.dirlav, _
                            Path.DirectorySeparatorChar, _
                            pcn)

                Else

                    ' For example dirlav "D:\Lav", inif "geo" and pcn "prova" give
                    ' "D:\Lav\geo_prova".
                    cbn = String.Format("{0}{1}{2}_{3}", _
                            Direttori.ddol.dirlav, _
                            Path.DirectorySeparatorChar, _
                            nin, pcn)

                End If

            Else

                If String.IsNullOrEmpty(nin) Then

                    cbn = pcn

                Else

                    cbn = String.Format("{0}_{1}", _
                            nin, pcn)

                End If

            End If

        Else

            If aggcl Then

                If String.IsNullOrEmpty(nin) Then

                    ' With a subfolder sc and aggcl, for example "D:\Lav\sc\prova" when the ini
                    ' name is empty.
                    cbn = String.Format("{0}{1}{2}{1}{3}", _
                          Direttori.ddol.dirlav, _
                          Path.DirectorySeparatorChar, _
                          sc, _
                          pcn)

                Else

                    cbn = String.Format("{0}{1}{2}{1}{3}_{4}", _
                            Direttori.ddol.dirlav, _
                            Path.DirectorySeparatorChar, _
                            sc, _
                            nin, pcn)

                End If

            Else

                If String.IsNullOrEmpty(nin) Then

                    ' Without aggcl, sc is used as it is, relative or absolute, in front of the
                    ' name.
                    cbn = String.Format("{0}{1}{2}", _
                            sc, _
                            Path.DirectorySeparatorChar, _
                            pcn)

                Else

                    cbn = String.Format("{0}{1}{2}_{3}", _
                            sc, _
                            Path.DirectorySeparatorChar, _
                            nin, pcn)

                End If

            End If

        End If


        'Ritorna valori
        ndl = Direttori.ddol.dirlav
        ' Continuing the example with extension "mdv": nf is "D:\Lav\geo_prova.mdv", and nr with
        ' estrel "rtf" is "D:\Lav\geo_prova.rtf".
        nf = String.Format("{0}.{1}", cbn, ine)
        If String.IsNullOrEmpty(estrel) Then
            nr = String.Empty
        Else
            nr = String.Format("{0}.{1}", cbn, estrel)
        End If
        If String.IsNullOrEmpty(esttav) Then
            nt = String.Empty
        Else
            nt = String.Format("{0}.{1}", cbn, esttav)
        End If

    End Sub

    ''' <summary>
    ''' Launches another executable as a protected module, passing the folders and key data that
    ''' startup filled. Messages are shown in message boxes.
    ''' </summary>
    Public Function AvviaModuloProtetto(ByVal nomexe As String, ByVal modpro As MideVan03.Chiave.IndiceModulo, ByVal fileinp As String) As Boolean

        Dim mls As New AppMsgMessageBox()
        Dim mla As EstPrinera.InterfacciaMessaggi = New EstPrinera.InterfacciaMessaggi(mls)

        Return MideVan03.Chiave.AvviaModuloProtetto(nomexe, modpro, fileinp, Direttori.ddol, Chiave.dkey, Direttori.titoloprog, mla)

    End Function

    Public Function ControllaModuloProtetto(ByVal modpro As MideVan03.Chiave.IndiceModulo) As Boolean

        ' Checks against the key data that startup filled, so calling it before AvvioProgramma
        ' checks a fresh, empty key object.
        Return MideVan03.Chiave.ControllaModuloProtetto(modpro, Chiave.dkey)

    End Function

    ''' <summary>
    ''' Re-reads the user data after they are edited and refreshes the exception manager's sender
    ''' and server. Messages go to Msg.PattumieraMessaggi instead of a dialog.
    ''' </summary>
    Public Sub LeggiDatiUtente()

        EstPrinera.LeggiDatiUtente(m_dute, Direttori.ddol.dirimp, Direttori.titoloprog, Msg.PattumieraMessaggi)

        m_ge.EMailMittente = m_dute.EMailUtente
        m_ge.EMailServer = m_dute.SmtpServer

    End Sub

    Public Sub LeggiPropMateriali()

        ' Re-reads both material sets from the working-folder file, with the same pair of reads as
        ' at startup.
        EstPrinera.LeggiPropMateriali(m_prma08, Direttori.ddol.dirlav & System.IO.Path.DirectorySeparatorChar & "PropMateriali.tx1", Direttori.titoloprog, Msg.PattumieraMessaggi)
        EstPrinera.LeggiPropMateriali(m_prma18, Direttori.ddol.dirlav & System.IO.Path.DirectorySeparatorChar & "PropMateriali.tx1", Direttori.titoloprog, Msg.PattumieraMessaggi)

    End Sub

    Public Sub LeggiUnitaMisura()

        ' Re-reads the unit conventions from the working folder.
        EstPrinera.LeggiParametriLavoro(m_cumis, Direttori.ddol.dirlav, Direttori.titoloprog, Msg.PattumieraMessaggi)

    End Sub

    Public Sub CtlLeggi(ByVal nc As String, ByVal o As CtlCatalogo)

        ' Global catalogs live in the custom folder. The *Locale variants use the working folder
        ' instead.
        Est.CtlLeggi(nc, Direttori.ddol.dircus, o)

    End Sub

    Public Sub CtlLeggiLocale(ByVal nc As String, ByVal o As CtlCatalogo)

        Est.CtlLeggi(nc, Direttori.ddol.dirlav, o)

    End Sub

    Public Sub CtlScrivi(ByVal nc As String, ByVal o As CtlCatalogo)

        Est.CtlScrivi(nc, Direttori.ddol.dircus, o)

    End Sub

    Public Sub CtlScriviLocale(ByVal nc As String, ByVal o As CtlCatalogo)

        Est.CtlScrivi(nc, Direttori.ddol.dirlav, o)

    End Sub

    Public Sub CtlSostituisci(ByVal nc As String, ByVal o As CtlCatalogo)

        Est.CtlSostituisci(nc, Direttori.ddol.dircus, o)

    End Sub

    Public Sub CtlSostituisciLocale(ByVal nc As String, ByVal o As CtlCatalogo)

        Est.CtlSostituisci(nc, Direttori.ddol.dirlav, o)

    End Sub

    Public Function CtlNomeFile(ByVal nc As String) As String

        Return Est.CtlNomeFile(nc, Direttori.ddol.dircus)

    End Function

    Public Function CtlNomeFileLocale(ByVal nc As String) As String

        Return Est.CtlNomeFile(nc, Direttori.ddol.dirlav)

    End Function

    ''' <summary>
    ''' Makes sure the global catalog file exists, then lets the user pick an entry. It returns
    ''' Nothing on Cancel or when preparing the catalog throws.
    ''' </summary>
    Public Function CtlStratigrafiaScegli() As CtlStratigrafia

        'Predisposizione catalogo stratigrafie
        Try
            CtlStratigrafiaPredisponi()
        Catch ex As Exception
            Return Nothing
        End Try


        'Seleziona stratigrafia dal catalogo
        Dim dlg As New EstFrmCtlStratigrafieSeleziona()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dircus

        If dlg.ShowDialog() = DialogResult.OK Then

            Return dlg.CtlStratigrafiaSelezionata

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Same as CtlStratigrafiaScegli on the working-folder catalog. Preparing the local catalog can
    ''' create the global one too.
    ''' </summary>
    Public Function CtlStratigrafiaScegliLocale() As CtlStratigrafia

        'Predisposizione catalogo stratigrafie
        Try
            CtlStratigrafiaPredisponiLocale()
        Catch ex As Exception
            Return Nothing
        End Try


        'Seleziona stratigrafia dal catalogo
        Dim dlg As New EstFrmCtlStratigrafieSeleziona()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dirlav

        If dlg.ShowDialog() = DialogResult.OK Then

            Return dlg.CtlStratigrafiaSelezionata

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' A Nothing argument is refused at once. It returns True only when the add dialog closes with
    ''' OK.
    ''' </summary>
    Public Function CtlStratigrafiaAggiungi(ByVal cs As CtlStratigrafia) As Boolean

        If cs Is Nothing Then Return False


        'Predisposizione catalogo stratigrafie
        Try
            CtlStratigrafiaPredisponi()
        Catch ex As Exception
            Return False
        End Try


        'Aggiunge stratigrafia al catalogo
        Dim dlg As New EstFrmCtlStratigrafieAggiungi()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dircus
        dlg.CtlStratigrafia = cs

        If dlg.ShowDialog() = DialogResult.OK Then

            Return True

        End If

        Return False

    End Function

    Public Function CtlStratigrafiaAggiungiLocale(ByVal cs As CtlStratigrafia) As Boolean

        If cs Is Nothing Then Return False


        'Predisposizione catalogo stratigrafie
        Try
            CtlStratigrafiaPredisponiLocale()
        Catch ex As Exception
            Return False
        End Try


        'Aggiunge stratigrafia al catalogo
        Dim dlg As New EstFrmCtlStratigrafieAggiungi()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dirlav
        dlg.CtlStratigrafia = cs

        If dlg.ShowDialog() = DialogResult.OK Then

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns the entry at StrPredefinita. A negative index gives Nothing, and so does any
    ''' exception while preparing or reading.
    ''' </summary>
    Public Function CtlStratigrafiaPredefinita() As CtlStratigrafia

        Dim cs As CtlStratigrafia = Nothing


        Try

            'Predisposizione
            CtlStratigrafiaPredisponi()

            'Lettura catalogo
            Dim cts As New CtlStratigrafie()
            CtlLeggi(Est.CtlStratigrafieNome, cts)

            'Verifica numero
            If cts.StrPredefinita >= 0 Then cs = cts.Stratigrafia(cts.StrPredefinita)

        Catch ex As Exception

            cs = Nothing

        End Try

        Return cs

    End Function

    Public Function CtlStratigrafiaPredefinitaLocale() As CtlStratigrafia

        Dim cs As CtlStratigrafia = Nothing


        Try

            'Predisposizione
            CtlStratigrafiaPredisponiLocale()

            'Lettura catalogo
            Dim cts As New CtlStratigrafie()
            CtlLeggiLocale(Est.CtlStratigrafieNome, cts)

            'Verifica numero
            If cts.StrPredefinita >= 0 Then cs = cts.Stratigrafia(cts.StrPredefinita)

        Catch ex As Exception

            cs = Nothing

        End Try

        Return cs

    End Function

    ''' <summary>
    ''' An existing file is left untouched. Otherwise the built-in catalog is written, with its
    ''' first entry as the default when it has any.
    ''' </summary>
    Private Sub CtlStratigrafiaPredisponi()

        'Determina nome file
        Dim nfc As String = Me.CtlNomeFile(Est.CtlStratigrafieNome)
        If System.IO.File.Exists(nfc) Then Return

        'Crea catalogo di default e scrive su file
        Dim ctsd As CtlStratigrafie = CtlStratigrafie.CreaPredefinito()
        ' An empty built-in catalog keeps whatever default index CreaPredefinito gave it.
        If ctsd.StrNumero > 0 Then ctsd.StrPredefinita = 0
        Me.CtlScrivi(Est.CtlStratigrafieNome, ctsd)

    End Sub

    ''' <summary>
    ''' When the working folder has no catalog, builds one holding a single stratigraphy copied from
    ''' the global default, or a fixed one-layer stratigraphy when the global catalog is empty.
    ''' </summary>
    Private Sub CtlStratigrafiaPredisponiLocale()

        'Determina nome file
        Dim nfc As String = Me.CtlNomeFileLocale(Est.CtlStratigrafieNome)
        If System.IO.File.Exists(nfc) Then Return

        'File non esistente, predispone cataloghi globali
        Me.CtlStratigrafiaPredisponi()


        '***************************************************************************************************************
        'Imposta stratigrafia predefinita globale se presente nel catalogo, altrimenti prende la prima stratigrafia in lista
        '***************************************************************************************************************
        Dim ctgs As New CtlStratigrafie()
        Me.CtlLeggi(Est.CtlStratigrafieNome, ctgs)


        Dim i_pre_globale As Integer
        Dim s_pre_locale As CtlStratigrafia
        Dim c_loc As New CtlStratigrafie()
        ' Math.Max turns "no default" (-1) into 0, so a global catalog with three entries and no
        ' default gives its first entry. The lower bound of the check below then always holds.
        i_pre_globale = Math.Max(ctgs.StrPredefinita, 0)


        'Se la stratigrafia globale predefinita non è valida, inizializza ad una stratigrafia di default
        If i_pre_globale >= 0 AndAlso i_pre_globale < ctgs.StrNumero Then

            '***** LETTURA STRATIGRAFIA GLOBALE PREDEFINITA *****
            s_pre_locale = New CtlStratigrafia(ctgs.Stratigrafia(i_pre_globale))
            ' The copy starts with no usage history: zero selections and no last-selection date.
            s_pre_locale.CtlNumeroScelte = 0
            s_pre_locale.CtlDataUltimaScelta = Date.MinValue

        Else

            '***** PREDISPOSIZIONE STRATIGRAFIA DI DEFAULT *****
            s_pre_locale = New CtlStratigrafia()
            With s_pre_locale

                ' The one-layer fallback is named in the session language. Its numbers are fixed
                ' arguments of StrAggiungi.
                If .StrNumero <= 0 Then

                    If String.Compare(m_cl, "en", True) = 0 Then
                        .StrAggiungi("Sand", 0, 30, 0.00185, 1000)
                    Else
                        .StrAggiungi("Sabbia", 0, 30, 0.00185, 1000)
                    End If

                End If

            End With


        End If

        'Inserisce e imposta stratigrafia predefinita
        c_loc.StrAggiungi(s_pre_locale)
        ' The local catalog always ends with exactly one entry, and that entry is the default.
        c_loc.StrPredefinita = 0


        'Scrive il catalogo nella cartella di lavoro
        Me.CtlScriviLocale(Est.CtlStratigrafieNome, c_loc)

    End Sub

    ''' <summary>
    ''' Selection from the global SPT catalog, following the same pattern as stratigraphies:
    ''' prepare, open the dialog, and return Nothing on Cancel or error.
    ''' </summary>
    Public Function CtlProvaSptScegli() As CtlProvaSPT

        'Predisposizione catalogo prove SPT
        Try
            CtlProvaSptPredisponi()
        Catch ex As Exception
            Return Nothing
        End Try


        'Seleziona prova dal catalogo
        Dim dlg As New EstFrmCtlProveSptSeleziona()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dircus

        If dlg.ShowDialog() = DialogResult.OK Then

            Return dlg.CtlProvaSptSelezionata

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Local SPT selection. The working-folder catalog is seeded from the global one when missing.
    ''' </summary>
    Public Function CtlProvaSptScegliLocale() As CtlProvaSPT

        'Predisposizione catalogo prove SPT
        Try
            CtlProvaSptPredisponiLocale()
        Catch ex As Exception
            Return Nothing
        End Try


        'Seleziona prova dal catalogo
        Dim dlg As New EstFrmCtlProveSptSeleziona()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dirlav

        If dlg.ShowDialog() = DialogResult.OK Then

            Return dlg.CtlProvaSptSelezionata

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns True only when the add dialog confirms. A Nothing argument or a preparation error
    ''' gives False.
    ''' </summary>
    Public Function CtlProvaSptAggiungi(ByVal cp As CtlProvaSPT) As Boolean

        If cp Is Nothing Then Return False


        'Predisposizione catalogo prove SPT
        Try
            CtlProvaSptPredisponi()
        Catch ex As Exception
            Return False
        End Try


        'Aggiunge prova SPT al catalogo
        Dim dlg As New EstFrmCtlProveSptAggiungi()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dircus
        dlg.CtlProvaSpt = cp

        If dlg.ShowDialog() = DialogResult.OK Then

            Return True

        End If

        Return False

    End Function

    Public Function CtlProvaSptAggiungiLocale(ByVal cp As CtlProvaSPT) As Boolean

        If cp Is Nothing Then Return False


        'Predisposizione catalogo prove SPT
        Try
            CtlProvaSptPredisponiLocale()
        Catch ex As Exception
            Return False
        End Try


        'Aggiunge prova SPT al catalogo
        Dim dlg As New EstFrmCtlProveSptAggiungi()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dirlav
        dlg.CtlProvaSpt = cp

        If dlg.ShowDialog() = DialogResult.OK Then

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns the default SPT test. A negative SptPredefinita or any error gives Nothing.
    ''' </summary>
    Public Function CtlProvaSptPredefinita() As CtlProvaSPT

        Dim cps As CtlProvaSPT = Nothing


        Try

            'Predisposizione
            CtlProvaSptPredisponi()

            'Lettura catalogo
            Dim ctss As New CtlProveSpt()
            CtlLeggi(Est.CtlProveSptNome, ctss)

            'Verifica numero
            If ctss.SptPredefinita >= 0 Then cps = ctss.ProvaSpt(ctss.SptPredefinita)

        Catch ex As Exception

            cps = Nothing

        End Try

        Return cps

    End Function

    Public Function CtlProvaSptPredefinitaLocale() As CtlProvaSPT

        Dim cps As CtlProvaSPT = Nothing


        Try

            'Predisposizione
            CtlProvaSptPredisponiLocale()

            'Lettura catalogo
            Dim ctss As New CtlProveSpt()
            CtlLeggiLocale(Est.CtlProveSptNome, ctss)

            'Verifica numero
            If ctss.SptPredefinita >= 0 Then cps = ctss.ProvaSpt(ctss.SptPredefinita)

        Catch ex As Exception

            cps = Nothing

        End Try

        Return cps

    End Function

    ''' <summary>
    ''' Writes the built-in SPT catalog only when the file is missing, making entry 0 the default
    ''' when it exists.
    ''' </summary>
    Private Sub CtlProvaSptPredisponi()

        'Determina nome file
        Dim nfc As String = Me.CtlNomeFile(Est.CtlProveSptNome)
        If System.IO.File.Exists(nfc) Then Return

        'Crea catalogo di default e scrive su file
        Dim ctsd As CtlProveSpt = CtlProveSpt.CreaPredefinito()
        If ctsd.SptNumero > 0 Then ctsd.SptPredefinita = 0
        Me.CtlScrivi(Est.CtlProveSptNome, ctsd)

    End Sub

    ''' <summary>
    ''' Seeds the local SPT catalog with one test copied from the global default, or with a fixed
    ''' three-point test when the global catalog is empty.
    ''' </summary>
    Private Sub CtlProvaSptPredisponiLocale()

        'Determina nome file
        Dim nfc As String = Me.CtlNomeFileLocale(Est.CtlProveSptNome)
        If System.IO.File.Exists(nfc) Then Return

        'File non esistente, predispone cataloghi globali
        Me.CtlProvaSptPredisponi()


        '***************************************************************************************************************
        'Imposta prova SPT predefinita globale se presente nel catalogo, altrimenti prende la prima prova SPT in lista
        '***************************************************************************************************************
        Dim ctgs As New CtlProveSpt()
        Me.CtlLeggi(Est.CtlProveSptNome, ctgs)


        Dim i_pre_globale As Integer
        Dim s_pre_locale As CtlProvaSPT
        Dim c_loc As New CtlProveSpt()
        ' An unset global default (-1) becomes 0, so the first global test is copied when there is
        ' one.
        i_pre_globale = Math.Max(ctgs.SptPredefinita, 0)


        'Se la prova SPT globale predefinita non è valida, inizializza le prove di default
        If i_pre_globale >= 0 AndAlso i_pre_globale < ctgs.SptNumero Then

            '***** LETTURA PROVA BASE GLOBALE PREDEFINITA *****
            s_pre_locale = New CtlProvaSPT(ctgs.ProvaSpt(i_pre_globale))
            ' The usage counters are reset on the copy, so the local catalog starts with no
            ' selection history.
            s_pre_locale.CtlNumeroScelte = 0
            s_pre_locale.CtlDataUltimaScelta = Date.MinValue

        Else

            '***** PREDISPOSIZIONE PROVA DI DEFAULT *****
            s_pre_locale = New CtlProvaSPT()
            With s_pre_locale

                ' Three fixed points, the same for every language.
                If .SptNumero <= 0 Then

                    .SptAggiungi(0, 0)
                    .SptAggiungi(-500, 10)
                    .SptAggiungi(-1000, 30)

                End If

            End With

        End If

        'Inserisce e imposta prova predefinita
        c_loc.SptAggiungi(s_pre_locale)
        ' Exactly one entry, set as the default.
        c_loc.SptPredefinita = 0

        'Scrive il catalogo nella cartella di lavoro
        Me.CtlScriviLocale(Est.CtlProveSptNome, c_loc)

    End Sub

    ''' <summary>
    ''' Selection from the global CPT catalog, following the same pattern as SPT.
    ''' </summary>
    Public Function CtlProvaCptScegli() As CtlProvaCPT

        'Predisposizione catalogo prove CPT
        Try
            CtlProvaCptPredisponi()
        Catch ex As Exception
            Return Nothing
        End Try


        'Seleziona prova dal catalogo
        Dim dlg As New EstFrmCtlProveCptSeleziona()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dircus

        If dlg.ShowDialog() = DialogResult.OK Then

            Return dlg.CtlProvaCptSelezionata

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Local CPT selection, with the working-folder catalog seeded from the global one when
    ''' missing.
    ''' </summary>
    Public Function CtlProvaCptScegliLocale() As CtlProvaCPT

        'Predisposizione catalogo prove CPT
        Try
            CtlProvaCptPredisponiLocale()
        Catch ex As Exception
            Return Nothing
        End Try


        'Seleziona prova dal catalogo
        Dim dlg As New EstFrmCtlProveCptSeleziona()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dirlav

        If dlg.ShowDialog() = DialogResult.OK Then

            Return dlg.CtlProvaCptSelezionata

        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' A Nothing argument or a preparation error gives False. Otherwise the result is whether the
    ''' add dialog confirmed.
    ''' </summary>
    Public Function CtlProvaCptAggiungi(ByVal cp As CtlProvaCPT) As Boolean

        If cp Is Nothing Then Return False


        'Predisposizione catalogo prove CPT
        Try
            CtlProvaCptPredisponi()
        Catch ex As Exception
            Return False
        End Try


        'Aggiunge prova CPT al catalogo
        Dim dlg As New EstFrmCtlProveCptAggiungi()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dircus
        dlg.CtlProvaCpt = cp

        If dlg.ShowDialog() = DialogResult.OK Then

            Return True

        End If

        Return False

    End Function

    Public Function CtlProvaCptAggiungiLocale(ByVal cp As CtlProvaCPT) As Boolean

        If cp Is Nothing Then Return False


        'Predisposizione catalogo prove CPT
        Try
            CtlProvaCptPredisponiLocale()
        Catch ex As Exception
            Return False
        End Try


        'Aggiunge prova CPT al catalogo
        Dim dlg As New EstFrmCtlProveCptAggiungi()

        dlg.CtlTitoloProg = Direttori.titoloprog
        dlg.CtlCartellaDati = Direttori.ddol.dirlav
        dlg.CtlProvaCpt = cp

        If dlg.ShowDialog() = DialogResult.OK Then

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns the default CPT test, or Nothing for a negative index or any error.
    ''' </summary>
    Public Function CtlProvaCptPredefinita() As CtlProvaCPT

        Dim cpc As CtlProvaCPT = Nothing


        Try

            'Predisposizione
            CtlProvaCptPredisponi()

            'Lettura catalogo
            Dim ctsc As New CtlProveCpt()
            CtlLeggi(Est.CtlProveCptNome, ctsc)

            'Verifica numero
            If ctsc.CptPredefinita >= 0 Then cpc = ctsc.ProvaCpt(ctsc.CptPredefinita)

        Catch ex As Exception

            cpc = Nothing

        End Try

        Return cpc

    End Function

    Public Function CtlProvaCptPredefinitaLocale() As CtlProvaCPT

        Dim cpc As CtlProvaCPT = Nothing


        Try

            'Predisposizione
            CtlProvaCptPredisponiLocale()

            'Lettura catalogo
            Dim ctsc As New CtlProveCpt()
            CtlLeggiLocale(Est.CtlProveCptNome, ctsc)

            'Verifica numero
            If ctsc.CptPredefinita >= 0 Then cpc = ctsc.ProvaCpt(ctsc.CptPredefinita)

        Catch ex As Exception

            cpc = Nothing

        End Try

        Return cpc

    End Function

    ''' <summary>
    ''' Creates the built-in CPT catalog only when the file is missing.
    ''' </summary>
    Private Sub CtlProvaCptPredisponi()

        'Determina nome file
        Dim nfc As String = Me.CtlNomeFile(Est.CtlProveCptNome)
        If System.IO.File.Exists(nfc) Then Return

        'Crea catalogo di default e scrive su file
        Dim ctsd As CtlProveCpt = CtlProveCpt.CreaPredefinito()
        If ctsd.CptNumero > 0 Then ctsd.CptPredefinita = 0
        Me.CtlScrivi(Est.CtlProveCptNome, ctsd)

    End Sub

    ''' <summary>
    ''' Seeds the local CPT catalog with one test copied from the global default, or with a fixed
    ''' test when the global catalog is empty.
    ''' </summary>
    Private Sub CtlProvaCptPredisponiLocale()

        'Determina nome file
        Dim nfc As String = Me.CtlNomeFileLocale(Est.CtlProveCptNome)
        If System.IO.File.Exists(nfc) Then Return

        'File non esistente, predispone cataloghi globali
        Me.CtlProvaCptPredisponi()


        '***************************************************************************************************************
        'Imposta prova CPT predefinita globale se presente nel catalogo, altrimenti prende la prima prova CPT in lista
        '***************************************************************************************************************
        Dim ctgs As New CtlProveCpt()
        Me.CtlLeggi(Est.CtlProveCptNome, ctgs)


        Dim i_pre_globale As Integer
        Dim s_pre_locale As CtlProvaCPT
        Dim c_loc As New CtlProveCpt()
        ' For example a global default of -1 in a catalog of two tests gives index 0.
        i_pre_globale = Math.Max(ctgs.CptPredefinita, 0)


        'Se la prova CPT globale predefinita non è valida, inizializza le prove di default
        If i_pre_globale >= 0 AndAlso i_pre_globale < ctgs.CptNumero Then

            '***** LETTURA PROVA BASE GLOBALE PREDEFINITA *****
            s_pre_locale = New CtlProvaCPT(ctgs.ProvaCpt(i_pre_globale))
            ' The selection count and last-selection date are cleared on the copy.
            s_pre_locale.CtlNumeroScelte = 0
            s_pre_locale.CtlDataUltimaScelta = Date.MinValue

        Else

            '***** PREDISPOSIZIONE PROVA DI DEFAULT *****
            s_pre_locale = New CtlProvaCPT()
            With s_pre_locale

                If .CptNumero <= 0 Then

                    ' Three fixed rows with three values each, independent of the language.
                    .CptAggiungi(0, 0, 0)
                    .CptAggiungi(-500, 40, 4)
                    .CptAggiungi(-1000, 80, 8)

                End If

            End With

        End If

        'Inserisce e imposta prova predefinita
        c_loc.CptAggiungi(s_pre_locale)
        ' The local catalog holds one test, which is the default.
        c_loc.CptPredefinita = 0

        'Scrive il catalogo nella cartella di lavoro
        Me.CtlScriviLocale(Est.CtlProveCptNome, c_loc)

    End Sub


    ''' <summary>
    ''' Shows a modal information dialog with the program, licence, key and error-reporting data
    ''' held by the session.
    ''' </summary>
    Public Sub ApriInformazioni(ByVal descr As String, ByVal fo As Form)

        'Crea interfaccia dati
        Dim dii As New EstFrmInfo()

        'Imposta dati per l'interfaccia
        dii.InfoDescrizione = descr

        'Dati del programma
        dii.InfoTitolo = Direttori.titoloprog
        dii.InfoVersione = m_relmod
        dii.InfoModulo = m_modpro
        dii.InfoRigaComando = m_daticmd

        'Dati per la registrazione
        dii.InfoCodice = m_codreg

        'Dati per la chiave fisica
        dii.InfoProtezione = m_parprote
        ' Passes the shared key object as it is, so the dialog shows what startup found.
        dii.InfoChiave = Chiave.dkey

        'Dati per la gestione delle eccezioni
        dii.InfoErrSalvaFile = m_ge.SalvaFile
        dii.InfoErrRegistraEventLog = m_ge.RegistraEventLog
        dii.InfoErrInviaEMail = m_ge.InviaEMail
        dii.InfoErrEMailMittente = m_ge.EMailMittente
        dii.InfoErrEMailServer = m_ge.EMailServer

        'Visualizza informazioni
        dii.ShowDialog(fo)

    End Sub

    Public Function ApriGestioneParametriGlobali(ByVal icat As Integer, ByVal fo As Form, ByVal messaggi As IMsgAscoltatore) As Boolean

        ' The index selects a name from m_param_globnomi and must be in range; the name overload
        ' does the work.
        Return ApriGestioneParametriGlobali(m_param_globnomi(icat), fo, messaggi)

    End Function

    ''' <summary>
    ''' Edits a clone, so Cancel leaves the live parameters unchanged. It returns True when the
    ''' dialog closes with OK, even if copying back or saving then fails, in which case a message is
    ''' sent when messaggi is set.
    ''' </summary>
    Public Function ApriGestioneParametriGlobali(ByVal nomcat As String, ByVal fo As Form, ByVal messaggi As IMsgAscoltatore) As Boolean

        'Acquisizione indice
        Dim pari As Integer = Array.IndexOf(Of String)(m_param_globnomi, nomcat)
        ' An unknown category name returns False without any message.
        If pari < 0 Then Return False

        'Duplicazione parametri
        Dim p_cop As PrmParametri
        Try
            ' Cloning fails when the parameters were never loaded. The error goes to messaggi when
            ' one is given.
            p_cop = DirectCast(m_param_glob(pari).Clone, PrmParametri)
        Catch ex As Exception
            If Not messaggi Is Nothing Then
                messaggi.Messaggio(ex.Message, Direttori.titoloprog, Msg.TipoMessaggio.Errore)
            End If
            Return False
        End Try

        'Visualizzazione finestra di gestione
        Dim dlg As EstFrmParametri
        Dim risp As System.Windows.Forms.DialogResult
        Dim cs As Boolean = False
        Try

            dlg = New EstFrmParametri()
            dlg.CodiceLingua = m_cl
            dlg.InfoParametri = p_cop
            dlg.InfoTitolo = Direttori.titoloprog
            risp = dlg.ShowDialog(fo)
            ' The dialog's own flag decides whether the confirmed values are also written to the
            ' custom folder.
            cs = dlg.InfoSalvaInCustom

        Catch ex As Exception
            If Not messaggi Is Nothing Then
                messaggi.Messaggio(ex.Message, Direttori.titoloprog, Msg.TipoMessaggio.Errore)
            End If
            Return False
        End Try

        If risp = System.Windows.Forms.DialogResult.OK Then

            Try
                ' Copies into the existing object, so references held elsewhere see the new
                ' values.
                m_param_glob(pari).Copia(p_cop)
                If cs Then Me.SalvaParametriGlobali(nomcat, Nothing)
            Catch ex As Exception
                If Not messaggi Is Nothing Then
                    messaggi.Messaggio(ex.Message, Direttori.titoloprog, Msg.TipoMessaggio.Errore)
                End If
            End Try

            Return True

        Else

            Return False

        End If


    End Function

    Public Function ApriGestioneParametriLocali(ByVal icat As Integer, ByVal fo As Form, ByVal messaggi As IMsgAscoltatore) As Boolean

        ' Looks up the local category name by index and delegates to the name overload.
        Return ApriGestioneParametriLocali(m_param_locnomi(icat), fo, messaggi)

    End Function

    ''' <summary>
    ''' Local counterpart of the global editor, with the same clone, confirm and copy sequence.
    ''' </summary>
    Public Function ApriGestioneParametriLocali(ByVal nomcat As String, ByVal fo As Form, ByVal messaggi As IMsgAscoltatore) As Boolean

        'Acquisizione indice
        Dim pari As Integer = Array.IndexOf(Of String)(m_param_locnomi, nomcat)
        If pari < 0 Then Return False

        'Duplicazione parametri
        Dim p_cop As PrmParametri
        Try
            p_cop = DirectCast(m_param_loc(pari).Clone, PrmParametri)
        Catch ex As Exception
            If Not messaggi Is Nothing Then
                messaggi.Messaggio(ex.Message, Direttori.titoloprog, Msg.TipoMessaggio.Errore)
            End If
            Return False
        End Try

        'Visualizzazione finestra di gestione
        Dim dlg As EstFrmParametri
        Dim risp As System.Windows.Forms.DialogResult
        Dim cs As Boolean = False
        Try

            dlg = New EstFrmParametri()
            dlg.CodiceLingua = m_cl
            dlg.InfoParametri = p_cop
            dlg.InfoTitolo = Direttori.titoloprog
            risp = dlg.ShowDialog(fo)
            cs = dlg.InfoSalvaInCustom

        Catch ex As Exception
            If Not messaggi Is Nothing Then
                messaggi.Messaggio(ex.Message, Direttori.titoloprog, Msg.TipoMessaggio.Errore)
            End If
            Return False
        End Try

        If risp = System.Windows.Forms.DialogResult.OK Then

            Try
                m_param_loc(pari).Copia(p_cop)
                ' Saving local parameters writes through SalvaParametriLocali, which uses both the
                ' custom and the working folder.
                If cs Then Me.SalvaParametriLocali(nomcat, Nothing)
            Catch ex As Exception
                If Not messaggi Is Nothing Then
                    messaggi.Messaggio(ex.Message, Direttori.titoloprog, Msg.TipoMessaggio.Errore)
                End If
            End Try

            Return True

        Else

            Return False

        End If


    End Function

    Public Sub SalvaParametriGlobali(ByVal icat As Integer, ByVal messaggi As IMsgAscoltatore)

        ' Resolves the index to a name, so an index out of range throws before anything is saved.
        SalvaParametriGlobali(m_param_globnomi(icat), messaggi)

    End Sub

    Public Sub SalvaParametriGlobali(ByVal nomcat As String, ByVal messaggi As IMsgAscoltatore)

        ' Passes the whole names and values arrays together with the category name, plus the
        ' custom folder, release and ini name used for the files.
        EstPrinera.AggiornaParametriGlobali(m_param_globnomi, m_param_glob, nomcat, Direttori.ddol.dircus, _
            Direttori.titoloprog, m_relmod, Direttori.inifile, messaggi)


    End Sub

    Public Sub SalvaParametriLocali(ByVal icat As Integer, ByVal messaggi As IMsgAscoltatore)

        SalvaParametriLocali(m_param_locnomi(icat), messaggi)

    End Sub

    Public Sub SalvaParametriLocali(ByVal nomcat As String, ByVal messaggi As IMsgAscoltatore)

        ' Local saves receive the working folder as well as the custom folder.
        EstPrinera.AggiornaParametriLocali(m_param_locnomi, m_param_loc, nomcat, Direttori.ddol.dircus, _
            Direttori.ddol.dirlav, Direttori.titoloprog, m_relmod, Direttori.inifile, messaggi)


    End Sub

    ''' <summary>
    ''' Does nothing unless startup loaded global parameters. legfil True reloads from the
    ''' files; False regenerates through EstPrinera.RigeneraParametriGlobali.
    ''' </summary>
    Public Sub RigeneraParametriGLobali(ByVal legfil As Boolean, ByVal messaggi As IMsgAscoltatore)

        ' These guards cover sessions where startup skipped the global parameters.
        If m_param_globnomi Is Nothing Then Return
        If m_param_glob Is Nothing Then Return
        If m_param_globdef Is Nothing Then Return

        If legfil Then

            If Not EstPrinera.CaricaParametriGlobali(m_param_globnomi, m_param_glob, m_param_globdef, _
                Direttori.ddol.dircus, _
                Direttori.titoloprog, m_relmod, Direttori.inifile, _
                messaggi) Then


            End If

        Else

            EstPrinera.RigeneraParametriGlobali(m_param_globnomi, m_param_glob, m_param_globdef, Direttori.ddol.dircus, _
              Direttori.titoloprog, m_relmod, Direttori.inifile, messaggi)

        End If

    End Sub

    Public Sub RigeneraParametriLocali(ByVal legfil As Boolean, ByVal messaggi As IMsgAscoltatore)

        ' Nothing happens unless startup loaded the local parameters.
        If m_param_locnomi Is Nothing Then Return
        If m_param_loc Is Nothing Then Return
        If m_param_locdef Is Nothing Then Return

        If legfil Then

            If Not EstPrinera.CaricaParametriLocali(m_param_locnomi, m_param_loc, m_param_locdef, _
                Direttori.ddol.dircus, Direttori.ddol.dirlav, _
                Direttori.titoloprog, m_relmod, Direttori.inifile, _
                messaggi) Then


            End If

        Else

            ' Regenerates into the existing array, using both the custom and the working folder.
            EstPrinera.RigeneraParametriLocali(m_param_locnomi, m_param_loc, m_param_locdef, Direttori.ddol.dircus, Direttori.ddol.dirlav, _
              Direttori.titoloprog, m_relmod, Direttori.inifile, messaggi)

        End If

    End Sub

    ''' <summary>
    ''' Picks the manual by language, for example "geo_manuale_en.pdf" for English and
    ''' "geo_manuale.pdf" otherwise.
    ''' </summary>
    Public Sub ApriManualePDF()

        If String.Compare(m_cl, "en", True) = 0 Then
            ApriManualePDF(Direttori.inifile & "_manuale_en.pdf")
        Else
            ApriManualePDF(Direttori.inifile & "_manuale.pdf")
        End If

    End Sub

    ''' <summary>
    ''' Looks for the named PDF in the manuals folder. A missing file gets a message in the session
    ''' language, and a launch failure gets one too.
    ''' </summary>
    Public Sub ApriManualePDF(ByVal nfm As String)

        'Costruisce percorso del file
        Dim pdf As String = Direttori.ddol.dirman & System.IO.Path.DirectorySeparatorChar & nfm


        'Verifica esistenza file
        If Not System.IO.File.Exists(pdf) Then

            If String.Compare(m_cl, "en", True) = 0 Then
                MessageBox.Show("Can not find the manual in the folder " & Direttori.ddol.dirman, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Impossibile trovare il manuale nella cartella " & Direttori.ddol.dirman, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Return

        End If

        'Carica applicazione associata
        Try
            ' Process.Start opens the PDF with the application associated with its extension. Mono
            ' refuses a file that is not executable ("Access denied") instead of handing it to the
            ' desktop's opener, so on Linux the opener is started with the file.
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' The path is wrapped in quotes so that a folder with spaces reaches the opener as
                ' one argument.
                System.Diagnostics.Process.Start("xdg-open", """" & pdf & """")
            Else
                System.Diagnostics.Process.Start(pdf)
            End If
        Catch ex As Exception
            If String.Compare(m_cl, "en", True) = 0 Then
                MessageBox.Show("Unable to open the manual: " & Environment.NewLine & ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                MessageBox.Show("Impossibile aprire il manuale: " & Environment.NewLine & ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try


    End Sub

    ''' <summary>
    ''' Opens the print preview for a drawing control and keeps whatever print options the dialog
    ''' returns, so the next preview and the configuration saved on exit use them.
    ''' </summary>
    Public Sub ApriAnteprimaStampa(ByVal fo As Form, ByVal mnc As CtrMiniCad)

        'Realizza istanza di Anteprima di Stampa
        Dim cs As FrmMiniCadStampa = New FrmMiniCadStampa()
        cs.CadCollega(mnc, m_opzstampa, Direttori.NOMEDITTA & " " & Direttori.titoloprog & " " & m_relmod)
        cs.ShowDialog(fo)
        m_opzstampa = cs.CadImpostazioni()


    End Sub

    ''' <summary>
    ''' Prepares a support mail with the sender, recipient and attachment locked. The attachment is
    ''' the current data file, compressed. The protected block lists the user, key id, product and
    ''' licence mode in the session language.
    ''' </summary>
    Public Sub ApriInvioEMailPerAssistenza(ByVal fo As Form)

        'Realizza istanza di Invio E-Mail
        Dim fm As New FrmInvioEMailBgt()


        'Informazioni mittente e destinatario
        fm.EMailNomeMittente = m_dute.NomeUtente
        fm.EMailIndirizzoMittente = m_dute.EMailUtente
        fm.EMailBloccaMittente = True
        fm.EMailNomeDestinatario = "Assistenza Tecnica"
        fm.EMailIndirizzoDestinatario = "assistenza@supporto.example"
        fm.EMailBloccaDestinatario = True

        'Informazioni oggetto
        If String.Compare(m_cl, "en", True) = 0 Then
            fm.EMailOggetto = String.Format("Request assistance, {0} {1}", Direttori.titoloprog, m_relmod)
        Else
            fm.EMailOggetto = String.Format("Richiesta assistenza, {0} {1}", Direttori.titoloprog, m_relmod)
        End If
        fm.EMailBloccaOggetto = False

        'Informazioni allegato
        fm.EMailAllegato = m_cartella & System.IO.Path.DirectorySeparatorChar & m_nomefile
        fm.EMailBloccaAllegato = True
        fm.EMailComprimiAllegato = True


        'Informazioni messaggio
        If String.Compare(m_cl, "en", True) = 0 Then
            fm.EMailMessaggio = "Request assistance."
        Else
            fm.EMailMessaggio = "Richiesta assistenza."
        End If
        fm.EMailBloccaMessaggio = False

        Dim tb As New System.Text.StringBuilder()
        If String.Compare(m_cl, "en", True) = 0 Then
            tb.AppendFormat("User name: {0}", m_dute.NomeUtente)
            tb.AppendLine()
            tb.AppendFormat("User's E-Mail: {0}", m_dute.EMailUtente)
            tb.AppendLine()
            tb.AppendFormat("Key ID: {0}", m_dute.IdChiave)
            tb.AppendLine()
            tb.AppendFormat("Product: {0} {1}", Direttori.titoloprog, m_relmod)
            tb.AppendLine()
            ' Demo mode is tested before free mode, so the licence line matches the title tag.
            If m_demo_attiva Then
                tb.Append("License: DEMO Version")
            ElseIf m_libera_attiva Then
                tb.Append("License: FREE Version")
            Else
                tb.Append("License: Registered Version")
            End If
            tb.AppendLine()
            tb.AppendFormat("Date: {0}", Date.Now.ToString)
        Else
            tb.AppendFormat("Nome Utente: {0}", m_dute.NomeUtente)
            tb.AppendLine()
            tb.AppendFormat("E-Mail Utente: {0}", m_dute.EMailUtente)
            tb.AppendLine()
            tb.AppendFormat("ID chiave: {0}", m_dute.IdChiave)
            tb.AppendLine()
            tb.AppendFormat("Programma: {0} {1}", Direttori.titoloprog, m_relmod)
            tb.AppendLine()
            If m_demo_attiva Then
                tb.Append("Licenza: Versione DEMO")
            ElseIf m_libera_attiva Then
                tb.Append("Licenza: Versione LIBERA")
            Else
                tb.Append("Licenza: Versione COMPLETA")
            End If
            tb.AppendLine()
            tb.AppendFormat("Data: {0}", Date.Now.ToString)
        End If
        tb.AppendLine()
        fm.EMailMessaggioProtetto = tb.ToString()


        'Proprietà di sistema
        fm.EMailSmtpServer = m_dute.SmtpServer
        fm.EMailChiudiSuInvio = True

        'Visualizza modulo
        fm.ShowDialog(fo)

    End Sub

    ''' <summary>
    ''' Asks first whether the current file may be saved, then saves through ProgSalvaFile and opens
    ''' the mail form. Answering No opens nothing.
    ''' </summary>
    Public Sub ApriInvioEMailPerAssistenza(ByVal fo As Form, ByVal dlg As SaveFileDialog, ByVal salvasub As Deleg.SubStr)

        Dim msg As String = String.Empty

        If String.Compare(m_cl, "en", True) = 0 Then
            msg = "You need to save the current file. Proceed anyway?"
        Else
            msg = "Occorre salvare il file attuale. Procedere comunque?"
        End If

        If MessageBox.Show(msg, Direttori.titoloprog, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

            'Salva file
            ProgSalvaFile(dlg, salvasub, True)

            'Apre interfaccia per invio messaggio per richiesta assistenza
            ApriInvioEMailPerAssistenza(fo)

        End If


    End Sub

    ''' <summary>
    ''' Builds an interpolation set from a sounding and lists of SPT and CPT tests, filling gaps
    ''' with catalog defaults after asking, and shows it for the parameter par. It stops with a
    ''' message when no sounding or no test is available.
    ''' </summary>
    Public Sub ApriIntStrato(ByVal fo As Form, ByVal par As Geo.Parametro, _
        ByVal str As IGeoSondaggioVerticale, ByVal indstr As Integer, _
        ByVal lspt As IList(Of IGeoProvaSPT), ByVal lcpt As IList(Of IGeoProvaCPT))

        Dim frminto As FrmIntStrato
        Dim intest As GeoIntStrato

        'Realizza testi
        Dim str_stratino As String = String.Empty
        Dim str_domstratino As String = String.Empty
        Dim str_noprovine As String = String.Empty
        Dim str_domprovine As String = String.Empty
        Dim str_noprove As String = String.Empty

        ' All prompt texts follow the session language. Any code other than "en" gives Italian.
        If String.Compare(m_cl, "en", True) = 0 Then

            str_stratino = "A stratigraphy has not been defined, load the default?"
            str_domstratino = "Can not continue without a stratigraphy."
            str_noprovine = "There are no SPT tests, load the default?"
            str_domprovine = "There are no CPT tests, load the default?"
            str_noprove = "Can not continue without tests."

        Else

            str_stratino = "Non è stata definita una stratigrafia, caricare la predefinita?"
            str_domstratino = "Impossibile proseguire senza stratigrafia."
            str_noprovine = "Non sono presenti prove SPT, caricare la predefinita?"
            str_domprovine = "Non sono presenti prove CPT, caricare la predefinita?"
            str_noprove = "Impossibile proseguire senza prove."

        End If


        'Crea intestazione con sondaggio vuoto
        intest = New GeoIntStrato()


        'Imposta eventuale sondaggio da usare per l'interpolazione
        If Not str Is Nothing Then

            ' A sounding passed in is used as it is, and no prompt is shown.
            intest.Sondaggio = str

        Else

            Dim rispdam As System.Windows.Forms.DialogResult
            rispdam = MessageBox.Show(str_stratino, Direttori.titoloprog, _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question)


            If rispdam = System.Windows.Forms.DialogResult.Yes Then

                'Sito senza stratigrafia, carica la combinazione di default
                Dim ctcd As CtlStratigrafia
                Dim sist As GeoStrPiana2d

                ' The default stratigraphy comes from the global catalog and is turned into a
                ' vertical sounding through GeoStrPiana2d.
                ctcd = Me.CtlStratigrafiaPredefinita()

                sist = New GeoStrPiana2d()
                sist.CopiaDatiDaCtl(ctcd)

                intest.Sondaggio = sist.SondaggioVerticale()


            Else

                'Interrotto il comando
                MessageBox.Show(str_domstratino, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return

            End If

        End If


        'Inserisce eventuali prove SPT
        Dim i As Integer
        Dim rispdap As System.Windows.Forms.DialogResult

        ' An empty but non-Nothing list adds no test and asks nothing. Only Nothing triggers the
        ' question about the default.
        If Not (lspt Is Nothing) Then

            For i = 0 To lspt.Count - 1
                intest.ProveSpt.Add(lspt(i))
            Next

        Else

            rispdap = MessageBox.Show(str_noprovine, Direttori.titoloprog, _
                         MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If rispdap = System.Windows.Forms.DialogResult.Yes Then

                'Carica prova SPT predefinita
                Dim cps As CtlProvaSPT
                Dim ps As GeoProvaSPT

                ' The default SPT test from the global catalog is copied into a new GeoProvaSPT.
                cps = Me.CtlProvaSptPredefinita()
                ps = New GeoProvaSPT()
                ps.CopiaDatiDaCtl(cps)
                intest.ProveSpt.Add(ps)

            Else

                'Nessuna prova inserita

            End If

        End If

        Dim j2 As Integer

        ' Same rule for CPT: only a Nothing list leads to the question about the default test.
        If Not (lcpt Is Nothing) Then

            For j2 = 0 To lcpt.Count - 1
                intest.ProveCpt.Add(lcpt(j2))
            Next

        Else

            rispdap = MessageBox.Show(str_domprovine, Direttori.titoloprog, _
                         MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If rispdap = System.Windows.Forms.DialogResult.Yes Then

                'Carica prova CPT predefinita
                Dim cpc As CtlProvaCPT
                Dim pc As GeoProvaCPT

                cpc = Me.CtlProvaCptPredefinita()
                pc = New GeoProvaCPT()
                pc.CopiaDatiDaCtl(cpc)
                intest.ProveCpt.Add(pc)

            Else

                'Nessuna prova inserita

            End If

        End If

        'Verifica presenza di almeno una prova
        If intest.ProveSpt.Count <= 0 AndAlso intest.ProveCpt.Count <= 0 Then
            ' Refusing both defaults, or passing two empty lists, ends here without opening the
            ' form.
            MessageBox.Show(str_noprove, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If

        'Imposta parametro attivo
        intest.IntMetodi.AttivaTutti(False)
        ' Every method is switched off first, then only the two for par are switched on where
        ' tests exist. For example par Fi with 2 SPT and no CPT turns on only IntSptFiAttivo.
        ' Other par values leave every method off.
        Select Case par

            Case Geo.Parametro.DR

                intest.IntMetodi.IntSptDrAttivo = intest.ProveSpt.Count > 0
                intest.IntMetodi.IntCptDrAttivo = intest.ProveCpt.Count > 0

            Case Geo.Parametro.Fi

                intest.IntMetodi.IntSptFiAttivo = intest.ProveSpt.Count > 0
                intest.IntMetodi.IntCptFiAttivo = intest.ProveCpt.Count > 0

            Case Geo.Parametro.Su

                intest.IntMetodi.IntSptSuAttivo = intest.ProveSpt.Count > 0
                intest.IntMetodi.IntCptSuAttivo = intest.ProveCpt.Count > 0

            Case Geo.Parametro.VS

                intest.IntMetodi.IntSptVsAttivo = intest.ProveSpt.Count > 0
                intest.IntMetodi.IntCptVsAttivo = intest.ProveCpt.Count > 0

        End Select

        'Crea form per l'interpolazione
        frminto = New FrmIntStrato()

        'Imposta dati
        frminto.IntStrato = intest
        ' indstr preselects a layer in the form. Its valid range is not checked here.
        frminto.IntStratoSelezionato = indstr

        'Imposta parametro
        frminto.IntVisualizzaParametro(par)

        'Visualizza maschera
        frminto.ShowDialog(fo)

    End Sub

#Region "Interazioni Dialog"

    ''' <summary>
    ''' Starts a new, empty project. With dss and unsaved changes the user can cancel (False), save
    ''' first (False if the save fails) or discard. On success the name, folder and modified flag
    ''' are reset, and clearing the actual data is left to the caller.
    ''' </summary>
    Public Function ProgNuovoFile(ByVal dlg As SaveFileDialog, ByVal salvasub As Deleg.SubStr, _
            ByVal dss As Boolean, ByVal cda As Boolean) As Boolean

        Dim msg As String = String.Empty

        'Testo messaggio
        If String.Compare(m_cl, "en", True) = 0 Then
            msg = "Save the changes to existing project (file """ & m_nomefile & """)?"
        Else
            msg = "Salvare le modifiche al lavoro esistente (file """ & m_nomefile & """)?"
        End If

        'Interrogazione file corrente da salvare
        If dss AndAlso m_datimod Then

            Select Case MessageBox.Show(msg, Direttori.titoloprog, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)


                Case DialogResult.Cancel

                    Return False

                Case DialogResult.Yes

                    ' cda passes through, so in demo mode the save is refused and the new project
                    ' is not started.
                    If Not ProgSalvaFile(dlg, salvasub, cda) Then Return False

            End Select

        End If

        'Operazione confermata
        m_nomefile = NomeNuovoFile()
        ' The folder goes back to the working folder, whatever folder the previous file came from.
        m_cartella = Direttori.ddol.dirlav
        m_datimod = False

        Return True

    End Function

    ''' <summary>
    ''' Opens a data file through the caller's aprisub delegate. When cda is set, demo mode blocks
    ''' it, and unsaved changes are handled as in ProgNuovoFile. Name, folder and modified flag
    ''' change only after the delegate returns without an exception.
    ''' </summary>
    Public Function ProgApriFile(ByVal dlgop As OpenFileDialog, ByVal dlgsv As SaveFileDialog, _
            ByVal aprisub As Deleg.SubStr, ByVal salvasub As Deleg.SubStr, _
            ByVal dss As Boolean, ByVal cda As Boolean) As Boolean

        Dim msg0 As String = String.Empty
        Dim msg1 As String = String.Empty
        Dim msg2 As String = String.Empty


        'Testo messaggisticha
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Operation not allowed in DEMO mode"
            msg1 = "Save the changes to existing project (file """ & m_nomefile & """)?"
            msg2 = "Unable to open file "
        Else
            msg0 = "Operazione non consentita in modalità DEMO"
            msg1 = "Salvare le modifiche al lavoro esistente (file """ & m_nomefile & """)?"
            msg2 = "Impossibile aprire il file "
        End If


        'Verifica modalità DEMO
        If cda AndAlso m_demo_attiva Then
            ' The demo check comes before the save prompt, so in demo mode nothing is asked.
            MessageBox.Show(msg0, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If


        'Interrogazione modifica file precedentemente aperto
        If dss AndAlso m_datimod Then

            Select Case MessageBox.Show(msg1, Direttori.titoloprog, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)


                Case DialogResult.Cancel

                    Return False

                Case DialogResult.Yes

                    If Not ProgSalvaFile(dlgsv, salvasub, cda) Then Return False

            End Select


        End If


        'Interrogazione nuova apertura file
        Dim npagra As String = String.Empty
        ' The dialog starts in the current folder, or in the working folder when that one is empty
        ' or no longer exists.
        Dim cartella As String = m_cartella
        Dim nomefile As String
        Dim flagesito As Boolean

        If String.IsNullOrEmpty(cartella) OrElse Not Directory.Exists(cartella) Then cartella = Direttori.ddol.dirlav

        nomefile = String.Empty
        ' Following ImpostaApriFile's ByRef order, npagra receives the file name and nomefile
        ' receives the folder.
        flagesito = ImpostaApriFile(dlgop, cartella, m_estfile, m_estfileb, npagra, nomefile)

        If flagesito Then

            Try

                ' The delegate gets the full path, folder plus separator plus name. Any exception
                ' it throws is shown and makes the method return False.
                aprisub.Invoke(nomefile & Path.DirectorySeparatorChar & npagra)

                ' The session state is updated only here, so a failed open keeps the previous file
                ' as current.
                m_cartella = nomefile
                m_nomefile = npagra
                m_datimod = False

            Catch ex As Exception

                MessageBox.Show(msg2 & _
                    npagra & "." & Environment.NewLine & _
                    ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)

                flagesito = False

            End Try

        End If

        Return flagesito

    End Function

    ''' <summary>
    ''' Saves under the current name through salvasub, or asks for a name when the current one is
    ''' still a default name. In the latter case it returns what ProgSalvaFileConNome returns. The
    ''' name check also matches the Italian default, because the constructor builds it before the
    ''' language is known.
    ''' </summary>
    Public Function ProgSalvaFile(ByVal dlg As SaveFileDialog, ByVal salvasub As Deleg.SubStr, ByVal cda As Boolean) As Boolean

        Dim msg0 As String = String.Empty
        Dim msg2 As String = String.Empty


        'Testo messaggisticha
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Operation not allowed in DEMO mode"
            msg2 = "Unable to save file "
        Else
            msg0 = "Operazione non consentita in modalità DEMO"
            msg2 = "Impossibile salvare il file "
        End If


        'Verifica modalità DEMO
        If cda AndAlso m_demo_attiva Then
            MessageBox.Show(msg0, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If


        'La variabile flagesito indica l'esito della funzione
        Dim flagesito As Boolean

        'Se il nome attuale è standard, sollecita l'utente a immettere un nuovo nome
        If m_nomefile = NomeNuovoFile() OrElse m_nomefile = NomeNuovoFile("nuovo") Then

            'Interroga nome file
            flagesito = ProgSalvaFileConNome(dlg, salvasub, cda)

        Else

            'Salva con nome attuale
            Try

                ' Writes straight to the current path without a dialog. An exception is shown and
                ' leaves m_datimod unchanged.
                salvasub.Invoke(m_cartella & Path.DirectorySeparatorChar & m_nomefile)

                m_datimod = False

                'Procedura riuscita
                flagesito = True

            Catch ex As Exception

                MessageBox.Show(msg2 & _
                        m_nomefile & "." & Environment.NewLine & _
                        ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)

                flagesito = False

            End Try

        End If


        'Ritorna esito
        Return flagesito


    End Function

    ''' <summary>
    ''' Always asks for a name and folder, proposing the current ones, and saves through salvasub.
    ''' On success the session follows the new file; on Cancel or error it keeps the old one.
    ''' </summary>
    Public Function ProgSalvaFileConNome(ByVal dlg As SaveFileDialog, ByVal salvasub As Deleg.SubStr, ByVal cda As Boolean) As Boolean

        Dim msg0 As String = String.Empty
        Dim msg2 As String = String.Empty


        'Testo messaggisticha
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Operation not allowed in DEMO mode"
            msg2 = "Unable to save file "
        Else
            msg0 = "Operazione non consentita in modalità DEMO"
            msg2 = "Impossibile salvare il file "
        End If


        'Verifica modalità DEMO
        If cda AndAlso m_demo_attiva Then
            MessageBox.Show(msg0, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If


        'Interroga nome per salvataggio
        Dim npagra As String = m_nomefile
        ' The dialog proposes the current folder, or the working folder when that one is empty or
        ' missing.
        Dim cartella As String = m_cartella
        Dim nomefile As String 'Cartella del file interrogato all'utente
        Dim flagesito As Boolean

        'Interroga nome file
        If String.IsNullOrEmpty(cartella) OrElse Not Directory.Exists(cartella) Then cartella = Direttori.ddol.dirlav
        nomefile = String.Empty
        ' As in ProgApriFile, npagra receives the chosen name and nomefile receives the folder.
        flagesito = ImpostaSalvaFile(dlg, cartella, m_estfile, m_estfileb, npagra, nomefile)

        If flagesito Then

            Try

                ' Here the delegate does the writing. Only after it returns does the session
                ' switch to the new name and folder.
                salvasub.Invoke(nomefile & Path.DirectorySeparatorChar & npagra)

                'Salvataggio riuscito
                m_cartella = nomefile
                m_nomefile = npagra            'Nuovo nome
                m_datimod = False
                flagesito = True

            Catch ex As Exception

                MessageBox.Show(msg2 & _
                    npagra & "." & Environment.NewLine & _
                    ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)

                flagesito = False

            End Try

        End If

        Return flagesito

    End Function

    ''' <summary>
    ''' Returns True when the program must stay open and False when it may close. In demo mode with
    ''' cda it only asks for confirmation and offers no save. Otherwise unsaved changes give Cancel
    ''' (stay open), Yes (stay open only if the save fails) or No (close).
    ''' </summary>
    Public Function ProgEsciFile(ByVal dlg As SaveFileDialog, ByVal salvasub As Deleg.SubStr, _
            ByVal dss As Boolean, ByVal cda As Boolean) As Boolean

        Dim msg0 As String = String.Empty
        Dim msg1 As String = String.Empty

        'Testo messaggisticha
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Are you sure you want to close the program?"
            msg1 = "Save changes to "
        Else
            msg0 = "Sicuro di voler chiudere il programma?"
            msg1 = "Salvare le modifiche a "
        End If

        'Interrogazione uscita da demo
        If cda AndAlso m_demo_attiva Then

            ' Answering No here keeps the program open. Answering Yes closes it without any save.
            If MessageBox.Show(msg0, Direttori.titoloprog, MessageBoxButtons.YesNo, _
              MessageBoxIcon.Question) = DialogResult.No Then

                Return True

            Else

                Return False

            End If

        End If

        'Interrogazione chiusura di file
        If dss AndAlso m_datimod Then

            Select Case MessageBox.Show(msg1 & m_nomefile & "?", Direttori.titoloprog, _
              MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)


                Case DialogResult.Cancel

                    'Interrogazione interrotta
                    Return True


                Case DialogResult.Yes

                    ' A failed or refused save keeps the program open so the data are not lost.
                    Return Not ProgSalvaFile(dlg, salvasub, cda)

            End Select

        End If

        ' No unsaved changes, dss False or the answer No all allow closing.
        Return False

    End Function

    ''' <summary>
    ''' Asks for the report file first, so Cancel returns before any generation. It then builds the
    ''' report through genrelsub and adds the cover page and summary options when asked. The same
    ''' dialog is passed to EseguiSalvaRelazione, which reads its FileName and FilterIndex to pick
    ''' the output.
    ''' </summary>
    Public Sub ProgSalvaRelazione(ByVal dlg As SaveFileDialog, ByVal genrelsub As Rel.GeneraRelazione, _
        ByVal gcop As Boolean, ByVal ipub As Boolean, ByVal descr As String)

        Dim msg0 As String = String.Empty
        Dim nfrel As String
        Dim rrel As RelRelazione
        Dim flaesi As Boolean

        'Testo messaggisticha
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Unable to generate the report."
        Else
            msg0 = "Impossibile generare la relazione."
        End If

        'Genera relazione
        rrel = Nothing

        'Interroga nome file come relazione
        nfrel = String.Empty
        ' The dialog opens in the current data folder. nfrel only takes the name the dialog gives
        ' back.
        flaesi = Me.ImpostaSalvaRelazione(dlg, m_cartella, nfrel)
        If Not flaesi Then Return


        'Tenta la generazione della relazione
        Try
            ' Errors raised while building the report or its options are shown, and nothing is
            ' written.
            rrel = genrelsub()


            'Genera copertina se richiesto
            If gcop Then Rel.CreaCopertinaStandard(rrel, Direttori.ddol.dirlav, m_nomefile, Nothing, descr, "", "")


            'Inserimento pubblicità se richiesto
            If ipub Then
                rrel.OpzioniScrittore.CreaSommario = True
                rrel.OpzioniScrittore.InsPubblicita = True
                ' ipub also turns on the summary. The advertising text joins the program title
                ' with two fixed App values.
                rrel.OpzioniScrittore.Pubblicita = String.Format("{0} - {1} - {2}", Direttori.titoloprog, App.TelefonoCalrara, App.DominioCalrara)
            End If
        Catch ex As Exception
            MessageBox.Show(msg0 & Environment.NewLine & ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End Try


        'Salva la relazione
        EseguiSalvaRelazione(dlg, m_relmod, rrel)

    End Sub

    ''' <summary>
    ''' Only selects a DXF file and checks that it exists, returning its path in nfdxf. Reading it
    ''' is left to the caller.
    ''' </summary>
    Public Function ProgApriDXF(ByVal dlg As OpenFileDialog, ByRef nfdxf As String, ByVal cda As Boolean) As Boolean

        Dim msg0 As String = String.Empty
        Dim msg2 As String = String.Empty

        'Testo messaggistica
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Operation not allowed in DEMO mode"
            msg2 = "Unable to open file "
        Else
            msg0 = "Operazione non consentita in modalità DEMO"
            msg2 = "Impossibile aprire il file "
        End If
        

        'Verifica modalità DEMO
        If cda AndAlso m_demo_attiva Then
            MessageBox.Show(msg0, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If


        'Seleziona e verifica file
        If ImpostaApriDXF(dlg, m_cartella, nfdxf) Then

            ' A path that does not exist gives a message and False, so the caller never gets a
            ' missing file.
            If Not File.Exists(nfdxf) Then

                MessageBox.Show(msg2 & _
                    nfdxf & "." & Environment.NewLine & _
                    "File inesistente.", Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)

                Return False

            End If

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Empties the target data before the dialog, so Cancel or a read error leaves dxfd empty, not
    ''' holding its old content.
    ''' </summary>
    Public Function ProgApriDXF(ByVal dlg As OpenFileDialog, ByVal dxfd As DXFDati, ByVal cda As Boolean) As Boolean

        'Realizza il lettore dei dati
        Dim dxfl As New DXFLettoreDati(dxfd)

        'Svuota i dati prima della lettura
        dxfd.Svuota()

        ' Delegates to the DXFLettore overload, which asks for the file and reads it through the
        ' wrapped data.
        Return Me.ProgApriDXF(dlg, dxfl, cda)

    End Function

    ''' <summary>
    ''' Asks for a DXF file and streams it into the given reader. It returns False on Cancel, in
    ''' demo mode with cda, or when reading throws.
    ''' </summary>
    Public Function ProgApriDXF(ByVal dlg As OpenFileDialog, ByVal dxfl As DXFLettore, ByVal cda As Boolean) As Boolean

        Dim msg0 As String = String.Empty
        Dim msg2 As String = String.Empty
        Dim nomefile As String '   Nome del file interrogato all'utente
        Dim flagesito As Boolean
        Dim flarisult As Boolean
        Dim br As StreamReader = Nothing '          Lettore di buffer


        'Testo messaggistica
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Operation not allowed in DEMO mode"
            msg2 = "Unable to open file "
        Else
            msg0 = "Operazione non consentita in modalità DEMO"
            msg2 = "Impossibile aprire il file "
        End If


        'Impostazioni iniziali
        nomefile = String.Empty


        'Verifica modalità DEMO
        If cda AndAlso m_demo_attiva Then
            MessageBox.Show(msg0, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If


        'Interroga e apre un file preso a nome dell'utente
        flarisult = ImpostaApriDXF(dlg, m_cartella, nomefile)
        ' The file name comes back through the ByRef argument of ImpostaApriDXF.
        If flarisult Then

            Try

                'Apre un buffer di lettura
                br = New StreamReader(nomefile)


                'Acquisisce dati dal file
                dxfl.Leggi(br)


                'Chiude il file
                br.Close()

            Catch ex As Exception

                ' The reader is closed on the error path too, so the file is not left locked after
                ' a failed read.
                If Not br Is Nothing Then br.Close()
                MessageBox.Show(msg2 & _
                    nomefile & "." & Environment.NewLine & _
                    ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False

            End Try

            flagesito = True

        Else

            'Operazione interrotta
            flagesito = False

        End If

        Return flagesito

    End Function

    ''' <summary>
    ''' Asks for a DXF name and lets the data object write the file. Cancel or an error returns
    ''' quietly apart from the error message.
    ''' </summary>
    Public Sub ProgSalvaDXF(ByVal dlg As SaveFileDialog, ByVal dxf As DXFDati)

        Dim msg0 As String = String.Empty
        Dim nfdxf As String
        Dim flaesi As Boolean

        'Testo messaggistica
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Unable to save file """
        Else
            msg0 = "Impossibile salvare il file """
        End If


        'Interrogazione nome file dxf da salvare
        nfdxf = String.Empty
        ' The dialog proposes the ini name plus "_disegno" in the current folder.
        flaesi = ImpostaSalvaDXF(dlg, m_cartella, nfdxf)
        If Not flaesi Then Return

        Try

            dxf.ScriviFile(nfdxf)

        Catch ex As Exception

            MessageBox.Show(msg0 & _
                nfdxf & """." & Environment.NewLine & _
                ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return

        End Try

    End Sub

    ''' <summary>
    ''' Exports a CadDisegno through Cad.EsportaDxf with the given options. The file name is asked
    ''' for in the same way as the other DXF overload.
    ''' </summary>
    Public Sub ProgSalvaDXF(ByVal dlg As SaveFileDialog, ByVal dis As CadDisegno, ByVal opz As Cad.OpzEsportaDxf)

        Dim msg0 As String = String.Empty
        Dim nfdxf As String
        Dim flaesi As Boolean

        'Testo messaggistica
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Unable to save file """
        Else
            msg0 = "Impossibile salvare il file """
        End If


        'Interrogazione nome file dxf da salvare
        nfdxf = String.Empty
        flaesi = ImpostaSalvaDXF(dlg, m_cartella, nfdxf)
        If Not flaesi Then Return

        Try

            Cad.EsportaDxf(nfdxf, dis, opz)

        Catch ex As Exception

            MessageBox.Show(msg0 & _
                nfdxf & """." & Environment.NewLine & _
                ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return

        End Try

    End Sub

    ''' <summary>
    ''' Exports through the drawing control's own CadEsportaDxf. Otherwise it works like the
    ''' CadDisegno overload.
    ''' </summary>
    Public Sub ProgSalvaDXF(ByVal dlg As SaveFileDialog, ByVal dis As CtrMiniCad, ByVal opz As Cad.OpzEsportaDxf)

        Dim msg0 As String = String.Empty
        Dim nfdxf As String
        Dim flaesi As Boolean

        'Testo messaggistica
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Unable to save file """
        Else
            msg0 = "Impossibile salvare il file """
        End If


        'Interrogazione nome file dxf da salvare
        nfdxf = String.Empty
        flaesi = ImpostaSalvaDXF(dlg, m_cartella, nfdxf)
        If Not flaesi Then Return

        Try

            dis.CadEsportaDxf(nfdxf, opz)

        Catch ex As Exception

            MessageBox.Show(msg0 & _
                nfdxf & """." & Environment.NewLine & _
                ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return

        End Try

    End Sub

    ''' <summary>
    ''' Reads material properties from a user-chosen file into the prma18 argument, which need not
    ''' be the session's m_prma18. Demo mode with cda blocks it.
    ''' </summary>
    Public Function ProgApriMBA(ByVal dlg As OpenFileDialog, ByVal prma18 As EstPrinera.PropMaterialiNTC18, ByVal cda As Boolean) As Boolean

        Dim msg0 As String = String.Empty
        Dim msg2 As String = String.Empty
        Dim nfmba As String
        Dim flainp As StreamReader = Nothing
        Dim flaesi As Boolean

        'Testo messaggisticha
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Operation not allowed in DEMO mode"
            msg2 = "Unable to open file "
        Else
            msg0 = "Operazione non consentita in modalità DEMO"
            msg2 = "Impossibile aprire il file "
        End If


        'Impostazioni iniziali
        nfmba = String.Empty


        'Verifica modalità DEMO
        If cda AndAlso m_demo_attiva Then
            MessageBox.Show(msg0, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End If


        'Interroga e apre un file preso a nome dell'utente
        flaesi = App.ImpostaApriMBA(dlg, m_cartella, nfmba)
        ' Cancel in the selection dialog falls through to False.
        If flaesi Then

            Try

                ' Reads with no listener, so a problem surfaces only as an exception, which the
                ' Catch turns into a message and False.
                Call EstPrinera.LeggiPropMateriali(prma18, nfmba, Direttori.titoloprog, Nothing)

            Catch ex As Exception

                If Not flainp Is Nothing Then flainp.Close()
                MessageBox.Show(msg2 & _
                    nfmba & "." & Environment.NewLine & _
                    ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False

            End Try

            Return True

        End If

        Return False

    End Function

    ''' <summary>
    ''' Renders the drawing to a bitmap with at most npixmax pixels per the Cad helper and saves it
    ''' as JPEG, whatever extension the chosen name has.
    ''' </summary>
    Public Sub ProgSalvaJpg(ByVal dlg As SaveFileDialog, ByVal dis As CadDisegno, ByVal npixmax As Integer)

        Dim msg0 As String = String.Empty
        Dim nfjpg As String
        Dim flaesi As Boolean

        'Testo messaggistica
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Unable to save file """
        Else
            msg0 = "Impossibile salvare il file """
        End If

        'Interrogazione nome file immagine
        nfjpg = String.Empty
        flaesi = ImpostaSalvaJpg(dlg, m_cartella, nfjpg)
        If Not flaesi Then Return

        Try
            ' Using disposes the bitmap even when Save throws.
            Using bmp As Bitmap = Cad.ImmagineBitmap(dis, npixmax)
                bmp.Save(nfjpg, ImageFormat.Jpeg)
            End Using
        Catch ex As Exception

            MessageBox.Show(msg0 & _
                nfjpg & """." & Environment.NewLine & _
                ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

    ''' <summary>
    ''' Same JPEG export, but the drawing control renders its own bitmap.
    ''' </summary>
    Public Sub ProgSalvaJpg(ByVal dlg As SaveFileDialog, ByVal dis As CtrMiniCad, ByVal npixmax As Integer)

        Dim msg0 As String = String.Empty
        Dim nfjpg As String
        Dim flaesi As Boolean

        'Testo messaggistica
        If String.Compare(m_cl, "en", True) = 0 Then
            msg0 = "Unable to save file """
        Else
            msg0 = "Impossibile salvare il file """
        End If

        'Interrogazione nome file immagine
        nfjpg = String.Empty
        flaesi = ImpostaSalvaJpg(dlg, m_cartella, nfjpg)
        If Not flaesi Then Return

        Try
            ' The True passed to CadImmagineBitmap is a fixed rendering option of the control.
            Using bmp As Bitmap = dis.CadImmagineBitmap(npixmax, True)
                bmp.Save(nfjpg, ImageFormat.Jpeg)
            End Using
        Catch ex As Exception

            MessageBox.Show(msg0 & _
                nfjpg & """." & Environment.NewLine & _
                ex.Message, Direttori.titoloprog, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

    End Sub

#End Region

End Class
