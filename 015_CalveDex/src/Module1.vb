' Prepares and starts the program, and holds the state other code shares. Main first runs
' VersioneInternet to check the start-up folder and build the folder tree beside it. It then
' builds g_dp, which calls GeneraParametriGlobaliDefault for the default option trees. If
' AvvioProgramma succeeds, it creates and prepares g_db in a fixed order and runs the Principale
' window until it closes. The module also supplies numeric limits, option ids used both here and
' in OpzioniPsStat, the six-value structure PosRelativaTrave and the enumerations the rest of the
' program numbers its data with.
Imports MideVan.UMis

Module Module1

    ''' <summary>
    ''' Stays Nothing until Main assigns it after AvvioProgramma succeeds, so code that runs
    ''' earlier, or after a failed start, finds no database.
    ''' </summary>
    Friend g_db As DBTravPrec = Nothing
    ''' <summary>
    ''' Built with fixed constructor arguments when the module is first used, not by Main, so it
    ''' exists even if the start-up checks end the program.
    ''' </summary>
    Friend f2d As New p_fem2d.fem2d(500, 500, 1500, 51, 51, 20)
    ''' <summary>
    ''' Assigned in Main before AvvioProgramma is called; the option defaults it serves come from
    ''' GeneraParametriGlobaliDefault through the delegate passed in its constructor.
    ''' </summary>
    Friend g_dp As MideVan.EstDatiProgramma

    Friend pn3_vis_selpro As String

    ''' <summary>
    ''' Starts True; nothing in this module changes it.
    ''' </summary>
    Friend pn3_ancoraggiocavi As Boolean = True

    Friend versionedemo As Boolean

    Friend Const VERINTER As Boolean = True

#Region " Funzione Main "

    Sub Main()

        ' Runs before g_dp is built so the folders and settings files exist first. The empty
        ' command string makes the start path come from Application.StartupPath. The level passed
        ' matches the check on the first line of VersioneInternet, so that check passes.
        VersioneInternet("", MideVan.Est.LivelloProtezione.Crittografia)
        ' The two category names in the array must match the Case labels in
        ' GeneraParametriGlobaliDefault, which receives each name through the AddressOf delegate;
        ' renaming one without the other makes that lookup return Nothing. The "19" here is the
        ' same text VersioneInternet writes to release.txt.
        g_dp = New MideVan.EstDatiProgramma("", MideVan.Est.LivelloProtezione.Crittografia, "IS TraveCAP", "tp", "tcp", "19",
                                                   New MideVan03.Chiave.IndiceModulo() {MideVan03.Chiave.IndiceModulo.CalveDex},
                                                   "0001", AddressOf GeneraParametriGlobaliDefault,
                                                   {"CalveDex", "CalveDex_Relazione"}, Nothing, Nothing)
        g_dp.ControllaPrimaEsecuzione = False


        ' On False, Main returns before g_db or any window is created.
        If g_dp.AvvioProgramma() = False Then Exit Sub

        ' These calls run in this order on a fresh database: a full reset, then ProponiStep, then
        ' resetting the loss history with argument 0, then conditions and load cases.
        g_db = New DBTravPrec
        g_db.reset_database_tutto()
        ProponiStep()
        g_db.reset_database_storia_perdite(0)
        ProponiCondizioni()
        ProponiCasiCarico()


        ' Visual styles must be enabled before any control is created to take effect;
        ' Application.Run then blocks until Principale closes, and Main ends after it.
        Application.EnableVisualStyles()
        Application.DoEvents()
        Application.Run(New Principale())

    End Sub

    ''' <summary>
    ''' Every failure path shows a message box and then End, which stops the whole process at once
    ''' rather than returning to Main.
    ''' </summary>
    Public Sub VersioneInternet(ByVal datcmd As String, ByVal parpro As Integer)

        ' Any protection level other than this one stops the program before any path is examined.
        If parpro <> MideVan.Est.LivelloProtezione.Crittografia Then
            MsgBox("Errore 1", MsgBoxStyle.Critical, "Is TraveCap - Versione Internet")
            End
        End If

        Dim ris As String
        Dim strdirset, strdirdrv, strdircus, strdirhlp, strdirman As String
        Dim strdirvvt, strdirtmp, strdirf2d, strdirfil, strricpre As String
        Dim primvir As Integer
        Dim sep As Integer
        Dim strdirlav As String
        Dim strdirOLD As String

        ' The "|diroot=" marker is found case-insensitively and is 8 characters long, so the value
        ' starts at sep+8 and runs to the next "|". Example: "x|diroot=C:\A|y" gives sep=2,
        ' primvir=14, length 14-2-8=4, so the value is "C:\A" and ris is "C:\A\progra".
        sep = InStr(LCase(datcmd), "|diroot=")
        If sep > 0 Then
            primvir = InStr(sep + 1, LCase(datcmd), "|")
            ris = Mid(datcmd, sep + 8, primvir - sep - 8) + "\progra"
        Else
            ' Without the marker, the executable's own folder is used, and it must itself end in
            ' \progra to pass the next check.
            ris = Application.StartupPath
        End If

        ' Forward slashes are normalised before the suffix compare. Requiring at least 9
        ' characters leaves at least two before "\progra": "C:\progra" passes, "x\progra" fails.
        If Len(ris) < 9 OrElse LCase(Microsoft.VisualBasic.Right(ris, 7)).Replace("/", "\") <> "\progra" Then
            MsgBox("Cartella di avvio errata.", MsgBoxStyle.Critical, "Is TraveCap - Versione Internet")
            End
        End If
        If System.IO.Directory.Exists(ris) = False Then
            MsgBox("Cartella di avvio inesistente.", MsgBoxStyle.Critical, "Is TraveCap - Versione Internet")
            End
        End If

        ' Drops the 7-character "\progra" suffix, so every working folder is a sibling of the
        ' start folder. Example: "C:\App\progra" gives "C:\App" and settings in
        ' "C:\App\impostazioni".
        strdirOLD = Microsoft.VisualBasic.Left(ris, Len(ris) - 7)

        strdirset = strdirOLD + "\impostazioni"
        strdirdrv = strdirOLD + "\driver"
        strdircus = strdirOLD + "\custom"
        strdirhlp = strdirOLD + "\help"
        strdirman = strdirOLD + "\manuali"
        strdirvvt = strdirOLD + "\videocorso"
        strdirtmp = strdirOLD + "\temp"
        strdirf2d = strdirOLD + "\macro_2d"
        strdirfil = strdirOLD + "\lavori"

        strdirlav = strdirOLD + "\lavori\primo_"

        strricpre = strdirOLD + "\custom\cemarmato"

        ' Only these eight folders trigger the block; Or checks all eight every time. If only
        ' lavori, lavori\primo_ or custom\cemarmato is missing, nothing is created and the
        ' settings files are not rewritten.
        If System.IO.Directory.Exists(strdirset) = False Or _
           System.IO.Directory.Exists(strdirdrv) = False Or _
           System.IO.Directory.Exists(strdircus) = False Or _
           System.IO.Directory.Exists(strdirhlp) = False Or _
           System.IO.Directory.Exists(strdirman) = False Or _
           System.IO.Directory.Exists(strdirvvt) = False Or _
           System.IO.Directory.Exists(strdirtmp) = False Or _
           System.IO.Directory.Exists(strdirf2d) = False Then

            ' Folders that already exist are left alone; a failed creation ends the program inside
            ' the call.
            creacartellasenonesiste(strdirset)
            creacartellasenonesiste(strdirdrv)
            creacartellasenonesiste(strdircus)
            creacartellasenonesiste(strdirhlp)
            creacartellasenonesiste(strdirman)
            creacartellasenonesiste(strdirvvt)
            creacartellasenonesiste(strdirtmp)
            creacartellasenonesiste(strdirf2d)
            creacartellasenonesiste(strdirfil)
            creacartellasenonesiste(strdirlav)

            ' sep is reused here as the ByRef flag and loses its parsed value: it becomes 1 only
            ' if custom\cemarmato was created by this call, and 0 if it already existed.
            creacartellasenonesiste(strricpre, sep)

            If sep = 1 Then 'le primissime volte
                ' The matching files are moved out of the start folder into the new custom folder,
                ' so this happens at most once, when that folder is first created.
                spostafilecartella(ris, strricpre, "acc_mat*.dbs")
                spostafilecartella(ris, strricpre, "acc_mat*.jpg")
            End If

            ' The three settings files are plain text and are overwritten each time the block
            ' runs. "primo_" in lavoro names the same subfolder created under lavori above.
            System.IO.File.WriteAllText(strdirset & "\dirlav", strdirfil)

            System.IO.File.WriteAllText(strdirset & "\lavoro", "primo_")

            System.IO.File.WriteAllText(strdirset & "\release.txt", "19")

        End If
    End Sub

    ''' <summary>
    ''' Searches only the top level of dirori with a wildcard pattern. Each match is moved under its
    ''' own file name; a move that throws, for example because the target already exists, shows the
    ''' path and ends the program, and files moved earlier stay moved.
    ''' </summary>
    Public Sub spostafilecartella(ByVal dirori As String, ByVal dirdes As String, ByVal nomifile As String)

        Dim nf As String

        For Each nf In System.IO.Directory.GetFiles(dirori, nomifile)
            Try
                System.IO.File.Move(nf, dirdes + "\" + System.IO.Path.GetFileName(nf))
            Catch ex As Exception
                MsgBox("Impossibile spostare il file:" + vbCrLf + nf, MsgBoxStyle.Critical, "Is TraveCap - Versione Internet")
                End
            End Try
        Next

    End Sub

    ''' <summary>
    ''' creata is reset to 0 on entry, so a caller that passes a variable always gets 0 for an
    ''' existing folder and 1 only after a successful creation; callers that omit it are unaffected.
    ''' </summary>
    Public Sub creacartellasenonesiste(ByVal cartella As String, Optional ByRef creata As Integer = 0)
        creata = 0
        If System.IO.Directory.Exists(cartella) = False Then
            Try
                System.IO.Directory.CreateDirectory(cartella)
                creata = 1
            Catch ex As Exception
                MsgBox("Impossibile creare la cartella:" + vbCrLf + cartella, MsgBoxStyle.Critical, "Is TraveCap - Versione Internet")
                End
            End Try
        End If

    End Sub

#End Region

#Region " Costanti "

    Public Const NULLO_generico As Double = 0.000001
    Public Const DISTANZAMAXARCHI As Integer = 1     'Distanza massima fra vertici, oltre la quale non si considera vertice comune (in metri)
    Public Const SUDDMAXARCHI As Integer = 20
    Public Const SUDDMINARCHI As Integer = 5
    Public Const NCS_DA_DXF As Integer = 2
    Public Const NCS_DA_MOUSE As Integer = 2
    Public Const NULLO_DA_DXF As Double = 0.000001

    Public Const GRsigAmmInfinita As Double = 999999.0

    ''' <summary>
    ''' SE1001 (15) and GR1001 (16) are also used as option ids in both option trees and as the
    ''' upper bound for report font sizes, so changing them moves those options.
    ''' </summary>
    Public Const GR1001 As Integer = 16
    Public Const SE1001 As Integer = 15
    Public Const SE1002 As Integer = 10
    Public Const SE1003 As Integer = 100
    Public Const LN1001 As Integer = 100
    Public Const CV1001 As Integer = 200
    Public Const TC1001 As Integer = 10
    Public Const GU1001 As Integer = 5
    Public Const FR1001 As Integer = 200
    Public Const ST1001 As Integer = 200
    Public Const PS1001 As Integer = 1000
    Public Const SP1001 As Integer = 20
    Public Const AP1001 As Integer = 10
    Public Const CR1001 As Integer = 100
    Public Const CR1002 As Integer = 100
    Public Const CD1001 As Integer = 20
    Public Const CS1001 As Integer = 20
    Public Const CS1002 As Integer = 20
    Public Const CM1001 As Integer = 10
    Public Const SO1001 As Integer = 100
    Public Const SO1002 As Integer = 100
    Public Const SO1003 As Integer = 100
    Public Const SO1004 As Integer = 500
    Public Const VR1001 As Integer = 500
    Public Const FE1001 As Integer = 500
    Public Const FE1002 As Integer = 500
    ''' <summary>
    ''' The three ranges are consecutive blocks of 100 (0-99, 100-199, 200-299), and SO1DgrTotali
    ''' equals their combined count of 300.
    ''' </summary>
    Public Const SO1DgrConIni As Integer = 0
    Public Const SO1DgrConFin As Integer = 99
    Public Const SO1DgrCAuIni As Integer = 100
    Public Const SO1DgrCAuFin As Integer = 199
    Public Const SO1DgrCMaIni As Integer = 200
    Public Const SO1DgrCMaFin As Integer = 299
    Public Const SO1DgrTotali As Integer = 300

#End Region

    ''' <summary>
    ''' Gives each category name its own freshly built default tree; any other name yields Nothing.
    ''' </summary>
    Private Function GeneraParametriGlobaliDefault(ByVal nomcat As String) As MideVan.PrmParametri
        Select Case nomcat
            Case "CalveDex"
                Return GeneraParametriGlobaliDefaultGenerali()
            Case "CalveDex_Relazione"
                Return GeneraParametriGlobaliDefaultRelazione()
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' Builds a tree of branches (AggiungiRamo), folders (AggiungiCartella) and typed options. Each
    ''' option is identified by a number that is used once per value type here, but the same number
    ''' recurs across types: colour 1, boolean 1 and double 1 are different options. r and c are
    ''' reassigned as each branch and folder is started.
    ''' </summary>
    Private Function GeneraParametriGlobaliDefaultGenerali() As MideVan.PrmParametri
        ' in caso di modifiche riportare in IS03 in PrmAltriParametriDefault

        Dim p As New MideVan.PrmParametri("Opzioni IS TraveCAP")
        Dim r As MideVan.PrmParRamo
        Dim c As MideVan.PrmParCartella

        'Interfaccia Utente
        '''''''''''''''''''''''
        r = p.AggiungiRamo("Interfaccia Utente")
        '
        c = r.AggiungiCartella("Generale")
        ' FromArgb with alpha 255 gives an opaque colour; several options share this same default
        ' literal.
        c.AggiungiParColor(1, "Colore testi in liste sezioni.", System.Drawing.Color.FromArgb(255, &HCE, &HFF, &HCE))
        c.AggiungiParColor(34, "Colore per indicare relazioni fra dati nelle tabelle.", System.Drawing.Color.FromArgb(255, &HCE, &HFF, &HCE))
        c.AggiungiParBoolean(1, "Usa colori per distinguere gli elementi (casi, condizioni, step).", True)
        c.AggiungiParBoolean(2, "Avvia la finestra principale a tutto schermo.", True)
        c.AggiungiParBoolean(3, "Avvia le finestre secondarie a tutto schermo.", False)
        c.AggiungiParBoolean(4, "Ridimensiona caratteri all'avvio.", True)
        c.AggiungiParBoolean(7, "Modifica diretta dei parametri per la relazione di calcolo.", False)
        c.AggiungiParBoolean(14, "Creazione guidata step: inserisci lo step sollevamento.", False)

        'Disegno
        ''''''''''''
        r = p.AggiungiRamo("Disegno")
        '
        c = r.AggiungiCartella("Sezioni")
        c.AggiungiParColor(0, "Colore sezioni e trave.", System.Drawing.Color.AliceBlue)
        c.AggiungiParColor(7, "Colore getto in opera.", System.Drawing.Color.Bisque)
        ' After the unit dimension come the default and the lower bound: here 0.04 with a minimum
        ' of 0.001.
        c.AggiungiParDoubleConvalidaMin(0, "Coefficiente per dimensione testi quote.", MideVan.UMis.Dimensione.Nessuna, 0.04, 0.001)
        c.AggiungiParBoolean(0, "Adatta testi quote.", True)
        c.AggiungiParDoubleConvalidaMin(28, "Coefficiente per dimensione testi ingombro.", MideVan.UMis.Dimensione.Nessuna, 0.06, 0.001)
        c.AggiungiParDoubleConvalidaMin(37, "Coefficiente per dimensione testi proprietà.", MideVan.UMis.Dimensione.Nessuna, 0.06, 0.002)
        c.AggiungiParColor(32, "Colore testi proprietà.", System.Drawing.Color.FromArgb(255, &HCE, &HFF, &HCE))
        c.AggiungiParColor(35, "Colore per indicazioni e infomazioni aggiuntive.", System.Drawing.Color.Red)
        c.AggiungiParBoolean(8, "Disegna la numerazione dei vertici.", False)
        '
        c = r.AggiungiCartella("Conci")
        c.AggiungiParDoubleConvalidaMin(1, "Coefficiente per dimensione testi quote.", MideVan.UMis.Dimensione.Nessuna, 0.015, 0.001)
        ' The MinMax form adds an upper bound: default 0.7 within 0.2 to 0.8.
        c.AggiungiParDoubleConvalidaMinMax(2, "Coefficiente per intensità minima del colore.", MideVan.UMis.Dimensione.Nessuna, 0.7, 0.2, 0.8)
        c.AggiungiParDoubleConvalidaMinMax(3, "Coefficiente per intensità massima del colore.", MideVan.UMis.Dimensione.Nessuna, 0.95, 0.5, 1.0)
        c.AggiungiParDoubleConvalidaMin(26, "Coefficiente per spessore linea concio.", MideVan.UMis.Dimensione.Nessuna, 0.001, 0.00001)
        c.AggiungiParColor(6, "Colore linee conci.", System.Drawing.Color.Blue)
        c.AggiungiParDoubleConvalidaMin(35, "Coefficiente per spessore linea allineamento.", MideVan.UMis.Dimensione.Nessuna, 0.002, 0.00001)
        c.AggiungiParColor(31, "Colore linee allineamento.", System.Drawing.Color.Red)
        '
        c = r.AggiungiCartella("Carichi")
        c.AggiungiParDoubleConvalidaMin(4, "Coefficiente per dimensione testi carichi.", MideVan.UMis.Dimensione.Nessuna, 0.02, 0.001)
        c.AggiungiParDoubleConvalidaMin(5, "Coefficiente per altezza carichi.", MideVan.UMis.Dimensione.Nessuna, 0.2, 0.01)
        c.AggiungiParDoubleConvalidaMin(22, "Coefficiente per spessore linee carichi.", MideVan.UMis.Dimensione.Nessuna, 0.001, 0.00001)
        '
        c = r.AggiungiCartella("Combinazioni")
        c.AggiungiParDoubleConvalidaMin(25, "Coefficiente per dimensione testi combinazioni.", MideVan.UMis.Dimensione.Nessuna, 0.03, 0.001)
        c.AggiungiParColor(4, "Colore di sfondo.", System.Drawing.Color.FromArgb(255, &HCE, &HFF, &HCE))
        '
        c = r.AggiungiCartella("Trave")
        c.AggiungiParDoubleConvalidaMin(13, "Coefficiente per altezza del disegno della trave.", MideVan.UMis.Dimensione.Nessuna, 0.02, 0.001)
        c.AggiungiParDoubleConvalidaMin(6, "Coefficiente per altezza del disegno dei vincoli.", MideVan.UMis.Dimensione.Nessuna, 0.02, 0.001)
        c.AggiungiParDoubleConvalidaMin(20, "Coefficiente per spessore linea trave.", MideVan.UMis.Dimensione.Nessuna, 0.001, 0.00001)
        c.AggiungiParDoubleConvalidaMin(21, "Coefficiente per spessore linea vincoli.", MideVan.UMis.Dimensione.Nessuna, 0.001, 0.00001)
        c.AggiungiParColor(5, "Colore riempimento trave.", System.Drawing.Color.FromArgb(255, &HCE, &HFF, &HCE))
        c.AggiungiParColor(3, "Colore riempimento vincoli.", System.Drawing.Color.FromArgb(255, &HCE, &HFF, &HCE))
        '
        c = r.AggiungiCartella("Cavi")
        c.AggiungiParBoolean(6, "Usa colori diversi per ciascuna tipologia di cavo.", True)
        c.AggiungiParColor(8, "Colore cavo.", System.Drawing.Color.Yellow)
        c.AggiungiParColor(9, "Colore guaina.", System.Drawing.Color.Blue)
        c.AggiungiParDoubleConvalidaMin(33, "Coefficiente per spessore linea cavi.", MideVan.UMis.Dimensione.Nessuna, 0.001, 0.00001)
        c.AggiungiParDoubleConvalidaMin(34, "Coefficiente per spessore linea guaine.", MideVan.UMis.Dimensione.Nessuna, 0.002, 0.00001)
        '
        c = r.AggiungiCartella("Ferri")
        c.AggiungiParColor(10, "Colore ferro.", System.Drawing.Color.Violet)
        c.AggiungiParDoubleConvalidaMin(30, "Coefficiente per spessore linea ferri.", MideVan.UMis.Dimensione.Nessuna, 0.001, 0.00001)
        '
        c = r.AggiungiCartella("Staffe")
        c.AggiungiParColor(11, "Colore staffe.", System.Drawing.Color.Tomato)
        c.AggiungiParDoubleConvalidaMin(27, "Coefficiente per dimensione testi quote.", MideVan.UMis.Dimensione.Nessuna, 0.02, 0.001)
        c.AggiungiParDoubleConvalidaMin(29, "Coefficiente per spessore linea staffe.", MideVan.UMis.Dimensione.Nessuna, 0.001, 0.00001)

        'Diagrammi
        '''''''''''''
        Dim rr As MideVan.PrmParRamo
        ' r still holds the "Disegno" branch at this point, so "Diagrammi" is nested under it
        ' rather than being a top-level branch.
        rr = r.AggiungiRamo("Diagrammi")
        '
        c = rr.AggiungiCartella("Generale")
        c.AggiungiParDoubleConvalidaMin(12, "Coefficiente per distanza fra i blocchi.", MideVan.UMis.Dimensione.Nessuna, 0.05, 0.001)
        c.AggiungiParDoubleConvalidaMin(23, "Coefficiente per distanza fra i diagrammi.", MideVan.UMis.Dimensione.Nessuna, 0.025, 0.001)
        c.AggiungiParDoubleConvalidaMin(19, "Coefficiente per altezza testi esterni.", MideVan.UMis.Dimensione.Nessuna, 0.02, 0.001)
        c.AggiungiParDoubleConvalidaMin(32, "Coefficiente per larghezza area testi esterni.", MideVan.UMis.Dimensione.Nessuna, 0.35, 0.1)
        c.AggiungiParDoubleConvalidaMin(7, "Coefficiente per altezza titolo.", MideVan.UMis.Dimensione.Nessuna, 0.03, 0.001)
        c.AggiungiParDoubleConvalidaMin(8, "Coefficiente per altezza area disegno.", MideVan.UMis.Dimensione.Nessuna, 0.2, 0.01)
        c.AggiungiParDoubleConvalidaMin(11, "Coefficiente per altezza testi valori.", MideVan.UMis.Dimensione.Nessuna, 0.01, 0.001)
        c.AggiungiParDoubleConvalidaMin(18, "Coefficiente per altezza testi etichette.", MideVan.UMis.Dimensione.Nessuna, 0.01, 0.001)
        c.AggiungiParDoubleConvalidaMin(14, "Coefficiente per spessore linee diagrammi ""agenti"".", MideVan.UMis.Dimensione.Nessuna, 0.001, 0.00001)
        c.AggiungiParDoubleConvalidaMin(31, "Coefficiente per spessore linee diagrammi ""resistenti"".", MideVan.UMis.Dimensione.Nessuna, 0.002, 0.00001)
        ' Through the constants these are double options 15 and 16, distinct from colour options
        ' 15 and 16 in the "Taglio" folder.
        c.AggiungiParDoubleConvalidaMin(SE1001, "Coefficiente per spessore linea 0.", MideVan.UMis.Dimensione.Nessuna, 0.0005, 0.00001)
        c.AggiungiParDoubleConvalidaMin(GR1001, "Coefficiente per spessore linee progressive.", MideVan.UMis.Dimensione.Nessuna, 0.0005, 0.00001)
        c.AggiungiParDoubleConvalidaMin(17, "Coefficiente per spessore bordo area disegno.", MideVan.UMis.Dimensione.Nessuna, 0.002, 0.00001)
        c.AggiungiParBoolean(9, "Disegna sfondo e contorno diagrammi.", False)
        c.AggiungiParColor(2, "Colore sfondo diagrammi.", System.Drawing.Color.AliceBlue)
        c.AggiungiParColor(33, "Colore tratti non verificati.", System.Drawing.Color.Red)
        c.AggiungiParBoolean(10, "Riempi aree resistenti.", False)
        c.AggiungiParBoolean(11, "Evidenzia aree non verificate.", False)
        c.AggiungiParBoolean(5, "Nascondi diagrammi superflui.", True)
        '
        c = rr.AggiungiCartella("Momento")
        c.AggiungiParColor(12, "Colore diagramma Momento ""agente"".", System.Drawing.Color.Green)
        c.AggiungiParColor(13, "Colore diagramma Momento ""resistente"".", System.Drawing.Color.Blue)
        c.AggiungiParColor(14, "Colore riempimento diagramma Momento ""resistente"".", System.Drawing.Color.Blue)
        '
        c = rr.AggiungiCartella("Taglio")
        ' Colour ids 15 and 16 are the values OpzioniPsStat uses for dpsstat_kt0 and dpsstat_dv1,
        ' so the diagrams read these two shear colours.
        c.AggiungiParColor(SE1001, "Colore diagramma Taglio ""agente"".", System.Drawing.Color.Green)
        c.AggiungiParColor(GR1001, "Colore diagramma Taglio ""resistente"" [formula (4.1.23)] Vrd SS.", System.Drawing.Color.DarkRed)
        c.AggiungiParColor(17, "Colore riempimento diagramma Taglio ""resistente"" [formula (4.1.23)] Vrd SS.", System.Drawing.Color.DarkRed)
        c.AggiungiParColor(45, "Colore diagramma Taglio ""resistente"" [formula (4.1.24)] Vrd SP.", System.Drawing.Color.DarkRed)
        c.AggiungiParColor(46, "Colore riempimento diagramma Taglio ""resistente"" [formula (4.1.24)] Vrd SP.", System.Drawing.Color.DarkRed)
        c.AggiungiParColor(47, "Colore diagramma Taglio ""resistente"" all'interfaccia [EC2 6.2.5 (6.25)] Vrd I.", System.Drawing.Color.Blue)
        c.AggiungiParColor(48, "Colore riempimento diagramma Taglio ""resistente"" all'interfaccia [EC2 6.2.5 (6.25)] Vrd I.", System.Drawing.Color.Blue)
        c.AggiungiParColor(26, "Colore diagramma Taglio ""resistente"" [formula (4.1.20)] Vrd CS.", System.Drawing.Color.Purple)
        c.AggiungiParColor(27, "Colore riempimento diagramma Taglio ""resistente"" [formula (4.1.20)] Vrd CS.", System.Drawing.Color.Purple)
        c.AggiungiParColor(18, "Colore diagramma Taglio ""resistente"" Vrcd.", System.Drawing.Color.Gray)
        c.AggiungiParColor(19, "Colore riempimento diagramma Taglio ""resistente"" Vrcd.", System.Drawing.Color.Gray)
        c.AggiungiParColor(20, "Colore diagramma Taglio ""resistente"" Vrsd.", System.Drawing.Color.SteelBlue)
        c.AggiungiParColor(21, "Colore riempimento diagramma Taglio ""resistente"" Vrsd.", System.Drawing.Color.SteelBlue)
        '
        c = rr.AggiungiCartella("Tensione")
        c.AggiungiParColor(22, "Colore diagramma Tensione ""agente"" nel cls della trave, al lembo superiore.", System.Drawing.Color.Blue)
        c.AggiungiParColor(23, "Colore diagramma Tensione ""agente"" nel cls della trave, al lembo inferiore.", System.Drawing.Color.Purple)
        c.AggiungiParColor(28, "Colore diagramma Tensione massima ""agente"" fra tutti i cavi.", System.Drawing.Color.Maroon)
        c.AggiungiParColor(29, "Colore diagramma Tensione massima ""agente"" fra i cavi più prossimi al lembo inferiore.", System.Drawing.Color.Purple)
        c.AggiungiParColor(30, "Colore diagramma Tensione massima ""agente"" fra i cavi più prossimi al lembo superiore.", System.Drawing.Color.Blue)
        c.AggiungiParColor(36, "Colore diagramma Tensione ""agente"" nel cls del getto in opera.", System.Drawing.Color.Blue)
        c.AggiungiParColor(24, "Colore diagramma Tensione ""limite"".", System.Drawing.Color.Red)
        c.AggiungiParColor(25, "Colore riempimento Tensione ""limite"".", System.Drawing.Color.FromArgb(255, 191, 191))
        '
        c = rr.AggiungiCartella("Fessurazione")
        c.AggiungiParColor(37, "Colore diagramma Tensione ""agente"" nel cls della trave, al lembo superiore.", System.Drawing.Color.Blue)
        c.AggiungiParColor(38, "Colore diagramma Tensione ""agente"" nel cls della trave, al lembo inferiore.", System.Drawing.Color.Purple)
        c.AggiungiParColor(39, "Colore diagramma Tensione ""limite"".", System.Drawing.Color.Red)
        c.AggiungiParColor(40, "Colore riempimento Tensione ""limite"".", System.Drawing.Color.FromArgb(255, 191, 191))
        c.AggiungiParColor(41, "Colore diagramma Apertura Fessure ""agente"" nel cls della trave, al lembo superiore.", System.Drawing.Color.Blue)
        c.AggiungiParColor(42, "Colore diagramma Apertura Fessure ""agente"" nel cls della trave, al lembo inferiore.", System.Drawing.Color.Purple)
        c.AggiungiParColor(43, "Colore diagramma Apertura Fessure ""limite"".", System.Drawing.Color.Red)
        c.AggiungiParColor(44, "Colore riempimento Apertura Fessure ""limite"".", System.Drawing.Color.FromArgb(255, 191, 191))

        'Calcolo
        ''''''''''''
        r = p.AggiungiRamo("Calcolo")
        '
        c = r.AggiungiCartella("Generale")
        ' This uses a physical dimension (PesoDiVolume) rather than Nessuna, with the default
        ' 0.0025 kept between 0.001 and 0.003.
        c.AggiungiParDoubleConvalidaMinMax(36, "CLS: peso di volume.", MideVan.UMis.Dimensione.PesoDiVolume, 0.0025, 0.001, 0.003)
        c.AggiungiParBoolean(12, "Perdite sui cavi e deformazioni impresse per soletta di 2a fase: calcola sempre con sezione NON parzializzata.", True)
        '
        c = r.AggiungiCartella("Progressive")
        ' This is a length option with default 20 between 5 and 100, unlike the next one, which is
        ' a plain coefficient.
        c.AggiungiParDoubleConvalidaMinMax(9, "Distanza massima progressive di calcolo, assoluta.", MideVan.UMis.Dimensione.Lunghezza, 20.0, 5.0, 100.0)
        c.AggiungiParDoubleConvalidaMin(10, "Distanza massima progressive di calcolo, in numero di altezze utili della sezione.", MideVan.UMis.Dimensione.Nessuna, 1.0, 0.01)
        '
        c = r.AggiungiCartella("Ancoraggio cavi")
        ' AggiungiParDouble takes no bounds, so these five coefficients accept any value.
        c.AggiungiParDouble(39, "eta p1: coefficiente che tiene conto del tipo di cavi e delle condizioni di aderenza all'atto del rilascio [EC2 8.10.2.2]", MideVan.UMis.Dimensione.Nessuna, 3.2)
        c.AggiungiParDouble(40, "eta 1 : coefficiente che tiene conto delle condizioni di aderenza [EC2 8.10.2.2]", MideVan.UMis.Dimensione.Nessuna, 1.0)
        c.AggiungiParDouble(41, "alfa 1 : coefficiente che tiene del tipo di rilascio del cavo [EC2 8.10.2.2]", MideVan.UMis.Dimensione.Nessuna, 1.0)
        c.AggiungiParDouble(42, "alfa 2 : coefficiente che tiene del tipo di sezione dei cavi [EC2 8.10.2.2]", MideVan.UMis.Dimensione.Nessuna, 0.19)
        c.AggiungiParDouble(43, "eta p2: coefficiente che tiene conto del tipo di cavi e delle condizioni di aderenza a SLU [EC2 8.10.2.3]", MideVan.UMis.Dimensione.Nessuna, 1.2)

        Return p

    End Function

    ''' <summary>
    ''' Builds a separate root tree for the report options, with the same branch/folder/typed-id
    ''' layout as the general tree; its ids are independent of that tree.
    ''' </summary>
    Private Function GeneraParametriGlobaliDefaultRelazione() As MideVan.PrmParametri
        ' in caso di modifiche riportare in IS03 in PrmAltriParametriDefault

        Dim p As New MideVan.PrmParametri("Opzioni IS TraveCAP - Relazione")
        Dim r As MideVan.PrmParRamo
        Dim c As MideVan.PrmParCartella

        'Relazione
        ''''''''''''
        r = p.AggiungiRamo("Compilazione della Relazione")
        '
        c = r.AggiungiCartella("Generale")
        ' An integer with default 0 and allowed values 0 to 2.
        c.AggiungiParIntegerConvalidaMinMax(0, "Tipologia di relazione.", MideVan.UMis.Dimensione.Nessuna, 0, 0, 2)
        c.AggiungiParIntegerConvalidaMinMax(4, "Massima dimensione in pixel di un'immagine.", MideVan.UMis.Dimensione.Nessuna, 800, 100, 1600)
        c.AggiungiParDoubleConvalidaMinMax(0, "Massima larghezza in cm di un'immagine.", MideVan.UMis.Dimensione.Nessuna, 16.5, 5, 16.5)
        c.AggiungiParDoubleConvalidaMinMax(1, "Massima altezza in cm di un'immagine.", MideVan.UMis.Dimensione.Nessuna, 10, 5, 24)
        ' The three font heights are capped at GR1001, that is 16, and floored at 4.
        c.AggiungiParIntegerConvalidaMinMax(1, "Altezza carattere per i paragrafi.", MideVan.UMis.Dimensione.Nessuna, 12, 4, GR1001)
        c.AggiungiParIntegerConvalidaMinMax(2, "Altezza carattere per le tabelle numeriche.", MideVan.UMis.Dimensione.Nessuna, 8, 4, GR1001)
        c.AggiungiParIntegerConvalidaMinMax(3, "Altezza carattere per le didascalie.", MideVan.UMis.Dimensione.Nessuna, 8, 4, GR1001)
        c.AggiungiParString(0, "Nome del font da utilizzare per la relazione.", "Times New Roman")
        '
        c = r.AggiungiCartella("Normativa")
        c.AggiungiParBoolean(3, "Inserisci elenco dettagliato delle normative utilizzate.", False)
        c.AggiungiParBoolean(4, "Inserisci i dati sui materiali.", True)
        '
        c = r.AggiungiCartella("Sezioni")
        c.AggiungiParBoolean(5, "Inserisci il disegno delle sezioni.", True)
        c.AggiungiParBoolean(6, "Inserisci le quote delle sezioni nei disegni.", True)
        c.AggiungiParBoolean(7, "Inserisci i dati geometrici delle sezioni nei disegni.", False)
        ' Through the constants these are boolean ids 15 and 16 of the report tree.
        c.AggiungiParBoolean(SE1001, "Inserisci la tabella con le coordinate dei vertici.", False)
        c.AggiungiParBoolean(GR1001, "Tabella perdite dettagliata per tutte le progressiva.", False)
        '
        c = r.AggiungiCartella("Conci")
        c.AggiungiParBoolean(8, "Inserisci il disegno della trave.", True)
        '
        c = r.AggiungiCartella("Cavi")
        c.AggiungiParBoolean(9, "Inserisci il disegno della sezione di testata.", True)
        c.AggiungiParBoolean(10, "Inserisci il disegno della trave.", False)
        '
        c = r.AggiungiCartella("Ferri e Staffe")
        c.AggiungiParBoolean(11, "Inserisci il disegno della trave con i ferri.", False)
        c.AggiungiParBoolean(12, "Inserisci il disegno della trave con i campi staffe.", True)
        '
        c = r.AggiungiCartella("Casi di carico")
        c.AggiungiParBoolean(2, "Inserisci la rappresentazione dei carichi applicati.", False)
        c.AggiungiParBoolean(0, "Inserisci i diagrammi di sollecitazione.", False)
        c.AggiungiParBoolean(13, "Suddividi i casi per step.", False)
        '
        c = r.AggiungiCartella("Verifiche")
        c.AggiungiParBoolean(1, "Inserisci la verifica per tutte le progressive.", False)
        c.AggiungiParBoolean(14, "Inserisci i diagrammi di sollecitazione/resistenza.", True)

        Return p

    End Function

#Region " Strutture dati "

    ''' <summary>
    ''' A value type, so reading an instance from a property or collection and setting one of its
    ''' properties changes only the copy.
    ''' </summary>
    Friend Structure PosRelativaTrave
        Implements IEquatable(Of PosRelativaTrave)

        Private m_dx0 As Double
        Private m_dx1 As Double
        Private m_dy0 As Double
        Private m_dy1 As Double
        Private m_dz0 As Double
        Private m_dz1 As Double

        Friend Sub New(ByVal dx0 As Double, ByVal dx1 As Double, ByVal dy0 As Double, ByVal dy1 As Double, ByVal dz0 As Double, ByVal dz1 As Double)
            m_dx0 = dx0
            m_dx1 = dx1
            m_dy0 = dy0
            m_dy1 = dy1
            m_dz0 = dz0
            m_dz1 = dz1
        End Sub

        Friend Property DistX0() As Double
            Get
                Return m_dx0
            End Get
            Set(ByVal value As Double)
                m_dx0 = value
            End Set
        End Property
        Friend Property DistX1() As Double
            Get
                Return m_dx1
            End Get
            Set(ByVal value As Double)
                m_dx1 = value
            End Set
        End Property
        Friend Property DistY0() As Double
            Get
                Return m_dy0
            End Get
            Set(ByVal value As Double)
                m_dy0 = value
            End Set
        End Property
        Friend Property DistY1() As Double
            Get
                Return m_dy1
            End Get
            Set(ByVal value As Double)
                m_dy1 = value
            End Set
        End Property
        Friend Property DistZ0() As Double
            Get
                Return m_dz0
            End Get
            Set(ByVal value As Double)
                m_dz0 = value
            End Set
        End Property
        Friend Property DistZ1() As Double
            Get
                Return m_dz1
            End Get
            Set(ByVal value As Double)
                m_dz1 = value
            End Set
        End Property
        ''' <summary>
        ''' A non-PosRelativaTrave argument, including Nothing, gives False; otherwise the boxed
        ''' value is unboxed and compared field by field.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean

            If Not TypeOf obj Is PosRelativaTrave Then
                Return False
            End If
            Return Equals(CType(obj, PosRelativaTrave))

        End Function
        ''' <summary>
        ''' All six fields must be exactly equal, with no tolerance: 0.1+0.2 and 0.3 differ. A NaN
        ''' field makes a value unequal even to itself.
        ''' </summary>
        Public Overloads Function Equals(ByVal p As PosRelativaTrave) As Boolean Implements IEquatable(Of PosRelativaTrave).Equals

            If m_dx0 = p.m_dx0 AndAlso
               m_dx1 = p.m_dx1 AndAlso
               m_dy0 = p.m_dy0 AndAlso
               m_dy1 = p.m_dy1 AndAlso
               m_dz0 = p.m_dz0 AndAlso
               m_dz1 = p.m_dz1 Then
                Return True
            End If

            Return False

        End Function

    End Structure

    ''' <summary>
    ''' Shares member names with FormaSezione but not their numbers (T_Rovescia_Simmetrica is 3 here
    ''' and 2 there), so converting between the two by integer value picks the wrong shape.
    ''' </summary>
    Public Enum FormaContorno
        Rettangolare = 0
        T_Simmetrica = 1
        T_Asimmetrica = 2
        T_Rovescia_Simmetrica = 3
        T_Rovescia_Asimmetrica = 4
        I_Simmetrica = 5
        T_Doppia_Simmetrica = 6
        L = 7
        L_Rovescia = 8
        Poligonale = 9
    End Enum

    Public Enum FormaSezione
        Rettangolare = 0
        T_Simmetrica = 1
        T_Rovescia_Simmetrica = 2
        I_Simmetrica = 3
        T_Doppia_Simmetrica = 4
        L = 5
        L_Rovescia = 6
        Poligonale = 7
        Circolare = 8
        Anulare = 9
    End Enum

    Public Enum PosizioneFerro
        Trave = 0
        CaInOpera = 1
    End Enum

    Public Enum TipoAmbiente_N08
        ordinarie = 0
        aggressive = 1
        molto_aggressive = 2
    End Enum

    Public Enum TipoCavi_N08
        Filo_Trafilato = 0
        Treccia = 1
        Trefolo = 2
    End Enum
    Public Enum TipoAppoggio
        Semplice = 0
        Ralla = 1
        Cavo = 2
    End Enum

    Public Enum TipoCAInOpera
        Nessuno = 0
        Rettangolo = 1
        T = 2
    End Enum

    Public Enum TipoCarico
        Concentrato = 0
        Distribuito = 1
        Trapezio = 2
        CoppiaConcentrata = 3
    End Enum

    Public Enum TipoCaso
        'primi quattro uguali al lavoro
        SLU = 0
        Rara = 1
        Frequente = 2
        Quasi_Permanente = 3
        SLD = 4
        Altro = 100
    End Enum

    ''' <summary>
    ''' Numbering starts at 100 and leaves a gap before Altro at 200, so these values never overlap
    ''' the TipoCaso values 0 to 4.
    ''' </summary>
    Public Enum TipoCondizione
        'i primi 15 devono essere uguali a quelli del lavoro
        Permanenti = 100
        Peso_Proprio_Trave = 101
        Peso_Proprio_Soletta = 102
        Var_A_Abitazione = 103
        Var_B_Uffici = 104
        Var_C_Ambienti_Affollati = 105
        Var_D_Uso_Commerciale = 106
        Var_E_Biblioteche_Magazzini_Archivi = 107
        Var_F_Parcheggi_minore30kN = 108
        Var_G_Parcheggi_maggiore30kN = 109
        Vento = 110
        Neve_sotto1000m = 111
        Neve_sopra1000m = 112
        Altro = 200
        Deformazioni_impresse = 201
    End Enum

    ''' <summary>
    ''' Without explicit values the members are numbered 0 to 4 in declaration order, so reordering
    ''' them changes their stored numbers.
    ''' </summary>
    Public Enum TipoDiagrammaTensione
        TensClsTrave
        TensFeCavi
        TensClsGetto
        FessTenClsTrave
        FessApeClsTrave
    End Enum

    Public Enum TipoFerri_N08
        B450A = 0
        B450C = 1
        Altro = 2
    End Enum

    Public Enum TipoMaterialeCavo
        Normale = 0
    End Enum

    Public Enum TipoMaterialeContorno
        Aria = 0
        CAP = 1
        CA = 2
    End Enum

    Public Enum TipoProgressiva
        Normale = 0
        Notevole = 1
        NotevoleSup = 2
        NotevoleInf = 3
    End Enum

    ''' <summary>
    ''' Members come in negative/positive pairs in the same order as TipoSollecitazione, so the pair
    ''' for a quantity q is 2q and 2q+1: MomZ (5) gives MomNegZ 10 and MomPosZ 11.
    ''' </summary>
    Public Enum TipoSestetto

        NorNegX
        NorPosX
        TagNegY
        TagPosY
        TagNegZ
        TagPosZ
        TorcNegX
        TorcPosX
        MomNegY
        MomPosY
        MomNegZ
        MomPosZ
        DefNegY
        DefPosY
        DefNegZ
        DefPosZ

    End Enum

    ''' <summary>
    ''' Resistance diagrams of one step, in the pdiag order of ve3_valore_res_: bending has one pair,
    ''' shear six, and in each pair the even index (Posi) is the negated resistance.
    ''' </summary>
    Public Enum TipoDiagrammaResMomZ
        ComplPosi = 0
        ComplNega = 1
    End Enum

    Public Enum TipoDiagrResTagY
        VRdPosi = 0
        VRdNega = 1
        VRd2Posi = 2
        VRd2Nega = 3
        VRcPosi = 4
        VRcNega = 5
        VRsPosi = 6
        VRsNega = 7
        VS2Posi = 8
        VS2Nega = 9
        VBWrdPosi = 10
        VBWrdNega = 11
    End Enum

    ''' <summary>
    ''' Ids of the "Diagrammi" options (GeneraParametriGlobaliDefaultGenerali) that the stress
    ''' diagrams read: colours of the acting and resistance curves, fill and highlight switches.
    ''' </summary>
    Friend Enum OpzioniPsStat
        dpsstat_dv0 = 33            ' colore tratti non verificati
        dpsstat_dm0 = 12            ' momento agente
        dpsstat_resc = 13           ' momento resistente
        dpsstat_kt0 = SE1001        ' taglio agente
        dpsstat_dv1 = GR1001        ' taglio resistente Vrd SS
        dpsstat_dv2 = 26            ' taglio resistente Vrd CS
        dpsstat_dv3 = 18            ' taglio resistente Vrcd
        dpsstat_dv11 = 20           ' taglio resistente Vrsd
        dpsstat_dv12 = 45           ' taglio resistente Vrd SP
        dpsstat_dv13 = 47           ' taglio resistente all'interfaccia Vrd I
        ''' <summary>
        ''' Ids 10 and 11 name boolean options; colour ids 10 and 11 are unrelated options, so these
        ''' two must be looked up among the booleans.
        ''' </summary>
        dpsstat_rescont = 10        ' riempi aree resistenti (booleano)
        dpsstat_zonenonverif = 11   ' evidenzia aree non verificate (booleano)
    End Enum

    ''' <summary>
    ''' The order matches the pairs in TipoSestetto, which the 2q and 2q+1 relation there depends
    ''' on.
    ''' </summary>
    Public Enum TipoSollecitazione
        NorX = 0
        TagY = 1
        TagZ = 2
        TorcX = 3
        MomY = 4
        MomZ = 5
        DefY = 6
        DefZ = 7
    End Enum

    ''' <summary>
    ''' Steps are numbered 0 to 7 in the order they are declared.
    ''' </summary>
    Public Enum TipoStep
        Taglio = 0
        Stoccaggio = 1
        Sollevamento = 2
        Trasporto = 3
        InOperaSenzaSoletta = 4
        InOperaSolettaGettata = 5
        InOperaStrutturaDefinitiva = 6
        TempoInfinito = 7
    End Enum

#End Region 'Strutture dati

End Module
