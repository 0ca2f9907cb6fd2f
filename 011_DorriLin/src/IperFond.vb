' Starts the program: Main creates the shared g_dp program data, passing a callback that supplies
' default options for three named categories. It then either handles a fileinp command-line
' argument or opens an empty IperFondForm. A fileinp either opens a saved project or, when it
' names dorrilin_3d.tmp, is read as a record file. In that file a CosaFare line picks a Prinera
' import: PlintoSingolo, TraveSingola, Platea, Gusci, PlintoMultiplo or TraveMultipla. Single
' imports fill a new DBIperFond and open it in the form, while batch imports run inside a progress
' window and save each element under "fondaz". CreaOpzioniImportazioniPrinera turns the stored
' Prinera option values into the object every import takes, so it depends on g_dp already
' existing.
Option Strict On
Option Explicit On

Imports System.IO

''' <summary>
''' Funzioni legate all'avvio del programma.
''' </summary>
Module IperFond


    Public Const NCS_DA_DXF As Integer = 2
    ''' <summary>
    ''' Both constants hold the same value, so a check against either one also accepts the other,
    ''' and changing NCS_DA_DXF changes NCS_DA_MOUSE too.
    ''' </summary>
    Public Const NCS_DA_MOUSE As Integer = NCS_DA_DXF

    ''' <summary>
    ''' Assigned once in Main. CreaOpzioniImportazioniPrinera and every import path read it, so
    ''' they work only after Main has created it.
    ''' </summary>
    Friend g_dp As MideVan.EstDatiProgramma

    ''' <summary>
    ''' Procedura principale.
    ''' </summary>
    Public Sub Main()

        Dim mfd As MideVan03.Chiave.IndiceModulo() = {MideVan03.Chiave.IndiceModulo.DorriLin}
        ' The category names listed here are the ones GeneraParametriGlobaliDefault recognises.
        ' DorriLin_Prinera sits at position 2, the same index that CreaOpzioniImportazioniPrinera
        ' reads through ParGlo.
        g_dp = New  _
           MideVan.EstDatiProgramma("", _
                                    MideVan.Est.LivelloProtezione.Nessuno, _
                                    "IS IperFond", _
                                    "pg", _
                                    "ifo", _
                                    String.Empty, _
                                    "19", _
                                    mfd, "0001", _
                                    AddressOf GeneraParametriGlobaliDefault, _
                                    New String() {"DorriLin", _
                                                  "DorriLin_Relazione", _
                                                  "DorriLin_Prinera"}, _
                                    Nothing, _
                                    Nothing)
        ' A False result from AvvioProgramma ends Main before the command line is examined or any
        ' form is created.
        If Not (g_dp.AvvioProgramma()) Then
            Return
        End If

        ' True means the command line was fully handled, either by running a form until it closed
        ' or by reporting an error, so Main must not open a second, empty form. False falls
        ' through to an empty session.
        If ProcessaRigaComando(g_dp) Then
            Return
        End If

        ' Visual styles are enabled before the first form is created, as Windows Forms needs for
        ' them to apply to its controls.
        Windows.Forms.Application.EnableVisualStyles()
        Windows.Forms.Application.DoEvents()
        Dim frm As New IperFondForm

        ' Run blocks until the form closes, and Main returns right after it.
        Windows.Forms.Application.Run(frm)
    End Sub

    ''' <summary>
    ''' Maps a category name from the list given in Main to a parameter set holding its defaults.
    ''' Any name not listed yields Nothing.
    ''' </summary>
    Private Function GeneraParametriGlobaliDefault(ByVal nomcat As String) As MideVan.PrmParametri
        Select Case nomcat
            Case "DorriLin"
                Return MideVan.ProGeo.ModIperFondOpzioni.CreaParametriDefault()
            Case "DorriLin_Relazione"
                Return GeneraParametriGlobaliDefaultRelazione()
            Case "DorriLin_Prinera"
                Return GeneraParametriGlobaliDefaultPrinera()
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' Builds the defaults for category DorriLin_Relazione: one branch with three folders, where
    ''' each entry is a typed value with an index, a label and a default.
    ''' </summary>
    Private Function GeneraParametriGlobaliDefaultRelazione() As MideVan.PrmParametri
        Dim parcart As MideVan.PrmParCartella
        Dim param As New MideVan.PrmParametri("Opzioni IS IperFond - Relazione")
        Dim parramo As MideVan.PrmParRamo

        ' As in the Prinera options, each type is numbered across folders: integers 0 and 1
        ' under Immagini, 2 under Paragrafi and 3 under Tabelle, strings 0, 1 and 2 in the
        ' same order.
        parramo = param.AggiungiRamo("Compilazione della Relazione")

        parcart = parramo.AggiungiCartella("Immagini")
        With parcart
            .AggiungiParBoolean( _
                  0 _
                , "Inserisci immagini in relazione." _
                , True)
            ' The three numbers after the unit are read as default, minimum and maximum, the only
            ' order in which every default here lies within the other two. For example, 800 pixels
            ' is accepted from 100 to 1600.
            .AggiungiParIntegerConvalidaMinMax( _
                  0 _
                , "Massima dimensione in pixel di un'immagine." _
                , MideVan.UMis.Dimensione.Nessuna _
                , 800 _
                , 100 _
                , 1600)
            ' The width default equals its upper bound of 16.5, so the default is already the
            ' widest value accepted.
            .AggiungiParDoubleConvalidaMinMax( _
                  0 _
                , "Massima larghezza in cm di un'immagine." _
                , MideVan.UMis.Dimensione.Nessuna _
                , 16.5 _
                , 5 _
                , 16.5)
            ' Double index 1 follows double 0 just above, because doubles keep their own count,
            ' separate from the integer entries around them.
            .AggiungiParDoubleConvalidaMinMax( _
                  1 _
                , "Massima altezza in cm di un'immagine." _
                , MideVan.UMis.Dimensione.Nessuna _
                , 10 _
                , 5 _
                , 24)
            ' Integer index 1 continues from the pixel size even though a double sits between them
            ' in the folder.
            .AggiungiParIntegerConvalidaMinMax( _
                  1 _
                , "Altezza carattere per le didascalie." _
                , MideVan.UMis.Dimensione.Nessuna _
                , 8 _
                , 6 _
                , 24)
            .AggiungiParString( _
                  0 _
                , "Nome del font da utilizzare per le didascalie." _
                , "Times New Roman")
        End With

        parcart = parramo.AggiungiCartella("Paragrafi di Testo")
        With parcart
            .AggiungiParIntegerConvalidaMinMax( _
                  2 _
                , "Altezza carattere per i paragrafi." _
                , MideVan.UMis.Dimensione.Nessuna _
                , 12 _
                , 6 _
                , 24)
            .AggiungiParString( _
                  1 _
                , "Nome del font da utilizzare per i paragrafi." _
                , "Times New Roman")
        End With

        parcart = parramo.AggiungiCartella("Tabelle")
        With parcart
            .AggiungiParIntegerConvalidaMinMax( _
                  3 _
                , "Altezza carattere per le tabelle numeriche." _
                , MideVan.UMis.Dimensione.Nessuna _
                , 8 _
                , 6 _
                , 24)
            .AggiungiParString( _
                  2 _
                , "Nome del font da utilizzare per le tabelle numeriche." _
                , "Times New Roman")
        End With

        Return param
    End Function

    ''' <summary>
    ''' Builds the defaults for category DorriLin_Prinera, the values CreaOpzioniImportazioniPrinera
    ''' copies into each import's options. The type and index of each entry here is its only link to
    ''' the field that reads it.
    ''' </summary>
    Private Function GeneraParametriGlobaliDefaultPrinera() As MideVan.PrmParametri
        Dim parcart As MideVan.PrmParCartella
        Dim param As New MideVan.PrmParametri("Opzioni IS IperFond - Prinera")
        Dim parramo As MideVan.PrmParRamo

        parramo = param.AggiungiRamo("Importazione")

        ' Combinazioni
        parcart = parramo.AggiungiCartella("Combinazioni delle Azioni")
        With parcart
            ' Boolean 0 is defined later, in the Quota delle sollecitazioni folder, so numbering
            ' in this folder starts at 1.
            .AggiungiParBoolean( _
                  1 _
                , "Importa azioni da combinazione EQU." _
                , True)
            .AggiungiParBoolean( _
                  2 _
                , "Importa azioni da combinazione SLD." _
                , True)
        End With

        ' Sottofondo
        parcart = parramo.AggiungiCartella("Sottofondo")
        With parcart
            ' Fuoriuscita is double 0 and Altezza is double 1. Both default to 10 within 0 to 100
            ' and carry no unit dimension, unlike the Z offsets below, which use Lunghezza.
            .AggiungiParDoubleConvalidaMinMax( _
                  0 _
                , "Fuoriuscita." _
                , MideVan.UMis.Dimensione.Nessuna _
                , 10 _
                , 0 _
                , 100)
            .AggiungiParDoubleConvalidaMinMax( _
                  1 _
                , "Altezza." _
                , MideVan.UMis.Dimensione.Nessuna _
                , 10 _
                , 0 _
                , 100)
        End With

        parcart = parramo.AggiungiCartella("Analisi")
        With parcart
            ' A string-choice entry stores the position selected in its list. The last argument,
            ' 0, selects "Scegli secondo stratigrafia" by default.
            .AggiungiParIndiceStringa( _
                0 _
                , "Metodo di calcolo," _
                , {"Scegli secondo stratigrafia", _
                   "Solo condizioni drenate", _
                   "Solo condizioni non drenate", _
                   "Condizioni drenate e non drenate"}, _
                0)
        End With

        ' Varie quote, distanze e offset.
        parcart = parramo.AggiungiCartella("Quota della fondazione")
        With parcart
            ' The same four-item list repeats in every Z entry below, so one stored index means
            ' the same choice for Vincoli, Travate and Macrogusci. Position 3 is the manual case
            ' that makes the following offset relevant.
            .AggiungiParIndiceStringa( _
                  1 _
                , "Vincoli, significato della quota Z del nodo in Prinera 3D." _
                , {"Intradosso", "Mezzeria", "Estradosso", "Manuale, da estradosso"} _
                , 0)
            ' Offset paired with choice 1. By its label it matters only when that choice is 3,
            ' "Manuale, da estradosso", and it defaults to 0 in length units.
            .AggiungiParDouble( _
                  2 _
                , "Vincoli, scostamento della quota Z dell'estradosso della fondazione dal nodo del 3D, se ""Manuale""." _
                , MideVan.UMis.Dimensione.Lunghezza _
                , 0)
            ' Travate default to 1, Mezzeria, whereas Vincoli and Macrogusci in this folder
            ' default to 0, Intradosso.
            .AggiungiParIndiceStringa( _
                  2 _
                , "Travate, significato della quota Z delle aste in Prinera 3D." _
                , {"Intradosso", "Mezzeria", "Estradosso", "Manuale, da estradosso"} _
                , 1)
            .AggiungiParDouble( _
                  3 _
                , "Travate, scostamento della quota Z dell'estradosso della fondazione dal nodo del 3D, se ""Manuale""." _
                , MideVan.UMis.Dimensione.Lunghezza _
                , 0)
            ' Macrogusci take choice 3 and double 4, which closes the foundation numbering; the
            ' next folder continues from choice 4 and double 5.
            .AggiungiParIndiceStringa( _
                  3 _
                , "Macrogusci, significato della quota Z dei gusci in Prinera 3D." _
                , {"Intradosso", "Mezzeria", "Estradosso", "Manuale, da estradosso"} _
                , 0)
            .AggiungiParDouble( _
                  4 _
                , "Macrogusci, scostamento della quota Z dell'estradosso della fondazione dal nodo del 3D, se ""Manuale""." _
                , MideVan.UMis.Dimensione.Lunghezza _
                , 0)
        End With

        ' Quote e punti di applicazione delle sollecitazioni.
        parcart = parramo.AggiungiCartella("Quota delle sollecitazioni")
        With parcart
            ' Boolean 0 defaults to True, and its label says the three choices below are ignored
            ' while it is set.
            .AggiungiParBoolean( _
                  0 _
                , "Imposta la quota delle sollecitazioni secondo quella della fondazione, ignorando le scelte sottostanti." _
                , True)
            ' In this folder Vincoli default to 2, Estradosso, while Travate and Macrogusci
            ' default to 0, Intradosso.
            .AggiungiParIndiceStringa( _
                  4 _
                , "Vincoli, punto di applicazione delle sollecitazioni lette da Prinera 3D." _
                , {"Intradosso", "Mezzeria", "Estradosso", "Manuale, da estradosso"} _
                , 2)
            .AggiungiParDouble( _
                  5 _
                , "Vincoli, distanza verticale del punto di applicazione delle sollecitazioni da estradosso, se ""Manuale""." _
                , MideVan.UMis.Dimensione.Lunghezza _
                , 0)
            .AggiungiParIndiceStringa( _
                  5 _
                , "Travate, punto di applicazione delle sollecitazioni lette da Prinera 3D." _
                , {"Intradosso", "Mezzeria", "Estradosso", "Manuale, da estradosso"} _
                , 0)
            .AggiungiParDouble( _
                  6 _
                , "Travate, distanza verticale del punto di applicazione delle sollecitazioni da estradosso, se ""Manuale""." _
                , MideVan.UMis.Dimensione.Lunghezza _
                , 0)
            .AggiungiParIndiceStringa( _
                  6 _
                , "Macrogusci, punto di applicazione delle sollecitazioni lette da Prinera 3D." _
                , {"Intradosso", "Mezzeria", "Estradosso", "Manuale, da estradosso"} _
                , 0)
            .AggiungiParDouble( _
                  7 _
                , "Macrogusci, distanza verticale del punto di applicazione delle sollecitazioni da estradosso, se ""Manuale""." _
                , MideVan.UMis.Dimensione.Lunghezza _
                , 0)
        End With

        Return param
    End Function

    ''' <summary>
    ''' Builds a new OpzioniPrinera on each call from the values stored at that moment. Every field
    ''' reads category 2, the position DorriLin_Prinera holds in the name array of Main.
    ''' </summary>
    Friend Function CreaOpzioniImportazioniPrinera() As MideVan.ProGeo.DBIperFond.OpzioniPrinera
        Dim opz As New MideVan.ProGeo.DBIperFond.OpzioniPrinera

        ' The indices read here must match those assigned in
        ' GeneraParametriGlobaliDefaultPrinera, where each parameter type is numbered across
        ' all folders of the category: booleans 0 to 2, doubles 0 to 7, string choices 0 to 6.
        ' Renumbering a parameter there changes which value lands in each field below.
        opz.ImportaSollEqu = g_dp.ParGlo(2).ParBoolean(1)
        opz.ImportaSollSld = g_dp.ParGlo(2).ParBoolean(2)
        ' Altezza is double 1 and Fuoriuscita is double 0, following the Sottofondo folder order,
        ' where Fuoriuscita comes first, rather than the order of these assignments.
        opz.SottofondoAltezza = g_dp.ParGlo(2).ParDouble(1)
        opz.SottofondoFuoriuscita = g_dp.ParGlo(2).ParDouble(0)
        opz.MetodoAnalisiGeo = g_dp.ParGlo(2).ParIndiceStringa(0)
        ' String-choice values arrive as list positions. For example, the Travate default 1 is
        ' copied as 1 into TravataQuotaZ, which is Mezzeria in the four-item list.
        opz.NodoQuotaZ = g_dp.ParGlo(2).ParIndiceStringa(1)
        opz.TravataQuotaZ = g_dp.ParGlo(2).ParIndiceStringa(2)
        opz.MacroguscioQuotaZ = g_dp.ParGlo(2).ParIndiceStringa(3)
        opz.NodoDeltaZ = g_dp.ParGlo(2).ParDouble(2)
        opz.TravataDeltaZ = g_dp.ParGlo(2).ParDouble(3)
        opz.MacroguscioDeltaZ = g_dp.ParGlo(2).ParDouble(4)
        opz.QuotaSollecitazioniDaQuotaElemento = g_dp.ParGlo(2).ParBoolean(0)
        opz.NodoSollecitazioniQuotaZ = g_dp.ParGlo(2).ParIndiceStringa(4)
        opz.TravataSollecitazioniQuotaZ = g_dp.ParGlo(2).ParIndiceStringa(5)
        opz.MacroguscioSollecitazioniQuotaZ = g_dp.ParGlo(2).ParIndiceStringa(6)
        opz.NodoSollecitazioniDeltaZ = g_dp.ParGlo(2).ParDouble(5)
        opz.TravataSollecitazioniDeltaZ = g_dp.ParGlo(2).ParDouble(6)
        opz.MacroguscioSollecitazioniDeltaZ = g_dp.ParGlo(2).ParDouble(7)

        Return opz
    End Function

    ''' <summary>
    ''' Processa la riga di comando nel caso di apertura file.
    ''' </summary>
    ''' <param name="dp">Dati di avvio programma, necessari per leggere la riga comando.</param>
    Private Function ProcessaRigaComando(ByVal dp As MideVan.EstDatiProgramma) As Boolean
        Dim nomfileinp As String = String.Empty
        ' Errors in this path go through a new AppMsgMessageBox listener, because no form exists
        ' yet to receive them.
        Dim eer As MideVan.IErrAscoltatore = New MideVan.AppMsgMessageBox

        ' Reads the fileinp value from the startup command data, with = as separator. Without it
        ' the command line is not handled, and Main opens an empty form.
        If Not MideVan03.FunzioniBanali.EstraiStringaDaTesto(dp.DatiCmd, "fileinp", nomfileinp, "=") Then
            Return False
        End If
        ' In LIBERA mode any fileinp is refused after a message and False is returned, so the
        ' program still starts with an empty form.
        If dp.LiberaAttiva Then
            eer.Errore("Importazione disabilitata in modalità LIBERA.", MideVan.Err.LivelloErrore.Lieve)
            Return False
        End If

        ' fileinp is taken relative to the program directory: with fileinp=dorrilin_3d.tmp the
        ' path is DirProgra, a separator, then that name.
        Dim nomefile As String = dp.DirProgra & Path.DirectorySeparatorChar & nomfileinp
        If Not File.Exists(nomefile) Then
            eer.Errore("Parametro filinp inesistente: " & nomefile & ".", MideVan.Err.LivelloErrore.Lieve)
            ' Unlike the LIBERA case, a missing file returns True, so the program ends after the
            ' message without showing a form.
            Return True
        End If
        ' The name is compared lower-cased, so DorriLin_3D.TMP also selects the record-file
        ' import. Any other name is opened as a project file.
        If nomfileinp.ToLower() = "dorrilin_3d.tmp" Then
            Return ProcessaRigaComandoAltelin(dp, nomefile, eer)
        End If

        Try
            Dim db As New MideVan.ProGeo.DBIperFond
            db.ApriFile(nomefile, dp)
            ' Non chiudere questo oggetto qui, verrebbe chiuso anche il file gestosi
            ' altrove.

            Windows.Forms.Application.EnableVisualStyles()
            Windows.Forms.Application.DoEvents()

            Dim frm As New IperFondForm
            frm.ImpostaDB(db)
            ' Run blocks until the form closes, and returning True afterwards stops Main from
            ' opening another form.
            Windows.Forms.Application.Run(frm)

            Return True
        Catch ex As Exception
            ' A failure while opening or running is reported and still counts as handled, so the
            ' program ends.
            eer.Errore(ex.Message, MideVan.Err.LivelloErrore.Lieve)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Processa la riga di comando con tutti i parametri.
    ''' </summary>
    ''' <param name="dp">Parametri di avvio programma.</param>
    ''' <param name="nf">Nome del file di input.</param>
    ''' <param name="eer">Ascoltatore di errore.</param>
    Private Function ProcessaRigaComandoAltelin(ByVal dp As MideVan.EstDatiProgramma, _
                                              ByVal nf As String, _
                                              ByVal eer As MideVan.IErrAscoltatore) As Boolean


        Dim riga As String = String.Empty
        Dim uni As String = String.Empty
        Dim cosafare As String = String.Empty
        Dim sr As StreamReader
        Dim nomsez As String = String.Empty
        Dim ind(10) As Integer


        ' This StreamReader is shared by every branch below and passed to the import helpers,
        ' which read the lines that follow CosaFare.
        Try
            sr = File.OpenText(nf)
        Catch ex As Exception
            eer.Errore(ex.Message, MideVan.Err.LivelloErrore.Lieve)
            Return True
        End Try

        ' The first line must be a header accepted by VersioneFileDati, and the second a CosaFare
        ' record. Either failure ends the program after a message.
        riga = sr.ReadLine()
        If Not MideVan03.FunzioniBanali.VersioneFileDati(riga, nomsez, uni) Then
            eer.Errore("Riga di intestazione non corretta.", MideVan.Err.LivelloErrore.Lieve)
            Return True
        End If

        riga = sr.ReadLine()
        If Not MideVan03.FunzioniBanali.RecordFileDati(riga, "CosaFare", cosafare, ind) Then
            eer.Errore("Riga di selezione procedura mancante.", MideVan.Err.LivelloErrore.Lieve)
            Return True
        End If

        ' CosaFare is matched against six procedure names, ignoring case. Each branch reports its
        ' own errors and returns True, and only an unrecognised name reaches the end and returns
        ' False.
        If String.Compare(cosafare, "PlintoSingolo", ignoreCase:=True) = 0 Then
            Try
                Dim db As New MideVan.ProGeo.DBIperFond

                ' The helper reads the element line from sr. The reader is closed before the form
                ' runs, so the file is not held open while the user works.
                If ImportaDaRigaComandoPlintoSingolo(db, dp, sr, eer) Then
                    sr.Close()
                    sr.Dispose()

                    Windows.Forms.Application.EnableVisualStyles()
                    Windows.Forms.Application.DoEvents()

                    Dim frm As New IperFondForm
                    frm.ImpostaDB(db)
                    Windows.Forms.Application.Run(frm)
                Else
                    sr.Close()
                    sr.Dispose()
                End If
                ' Returned whether or not the import worked, so a failed import ends the program
                ' after its message instead of opening an empty form.
                Return True
            Catch ex As Exception
                eer.Errore(ex.Message, MideVan.Err.LivelloErrore.Lieve)
                sr.Close()
                sr.Dispose()
                Return True
            End Try

        Else

            If String.Compare(cosafare, "PlintoMultiplo", ignoreCase:=True) = 0 Then
                Try
                    Windows.Forms.Application.EnableVisualStyles()
                    Windows.Forms.Application.DoEvents()
                    ' Here sr stays open, because FunzioneAvvio, handed to the progress window,
                    ' reads the remaining lines from it. The reader is closed only after Run
                    ' returns.
                    Dim ip As New ImportaDaRigaComandoPlintoMultiplo(dp, sr)
                    Dim fbt As MideVan.FrmMsgEsecuzioneBgt = New MideVan.FrmMsgEsecuzioneBgt()

                    fbt.MsgOpzioniChiusura = MideVan.FrmMsgEsecuzioneBgt.OpzioniChiusura.UsoCodice
                    fbt.MsgFunzioneAvvio = AddressOf ip.FunzioneAvvio
                    fbt.MsgMostraMessaggi = True
                    fbt.TopMost = True
                    fbt.BringToFront()
                    ' Run blocks until the progress window closes, which ends the batch session;
                    ' no IperFondForm opens afterwards.
                    Windows.Forms.Application.Run(fbt)

                    sr.Close()
                    sr.Dispose()

                    Return True
                Catch ex As Exception
                    eer.Errore(ex.Message, MideVan.Err.LivelloErrore.Lieve)
                    sr.Close()
                    sr.Dispose()
                    Return True
                End Try
            Else
                If String.Compare(cosafare, "TraveSingola", ignoreCase:=True) = 0 Then
                    Try
                        Dim db As New MideVan.ProGeo.DBIperFond

                        ' Same pattern as PlintoSingolo, with the element read as a travata id.
                        If ImportaDaRigaComandoTraveSingola(db, dp, sr, eer) Then
                            sr.Close()
                            sr.Dispose()

                            Windows.Forms.Application.EnableVisualStyles()
                            Windows.Forms.Application.DoEvents()

                            Dim frm As New IperFondForm
                            frm.ImpostaDB(db)
                            Windows.Forms.Application.Run(frm)
                        Else
                            sr.Close()
                            sr.Dispose()
                        End If
                        Return True
                    Catch ex As Exception
                        eer.Errore(ex.Message, MideVan.Err.LivelloErrore.Lieve)
                        sr.Close()
                        sr.Dispose()
                        Return True
                    End Try

                Else

                    If String.Compare(cosafare, "TraveMultipla", ignoreCase:=True) = 0 Then
                        Try
                            Windows.Forms.Application.EnableVisualStyles()
                            Windows.Forms.Application.DoEvents()
                            ' Same flow as PlintoMultiplo: it.FunzioneAvvio reads the reader,
                            ' which is closed only after the window closes.
                            Dim it As New ImportaDaRigaComandoTraveMultipla(dp, sr)
                            Dim fbt As MideVan.FrmMsgEsecuzioneBgt = New MideVan.FrmMsgEsecuzioneBgt()

                            fbt.MsgOpzioniChiusura = MideVan.FrmMsgEsecuzioneBgt.OpzioniChiusura.UsoCodice
                            fbt.MsgFunzioneAvvio = AddressOf it.FunzioneAvvio
                            fbt.MsgMostraMessaggi = True
                            fbt.TopMost = True
                            fbt.BringToFront()
                            Windows.Forms.Application.Run(fbt)

                            sr.Close()
                            sr.Dispose()

                            Return True
                        Catch ex As Exception
                            eer.Errore(ex.Message, MideVan.Err.LivelloErrore.Lieve)
                            sr.Close()
                            sr.Dispose()
                            Return True
                        End Try

                    Else

                        If String.Compare(cosafare, "Platea", ignoreCase:=True) = 0 Then
                            Try
                                Dim db As New MideVan.ProGeo.DBIperFond

                                ' Same pattern again, with the id imported as a macroguscio.
                                If ImportaDaRigaComandoPlatea(db, dp, sr, eer) Then
                                    sr.Close()
                                    sr.Dispose()

                                    Windows.Forms.Application.EnableVisualStyles()
                                    Windows.Forms.Application.DoEvents()

                                    Dim frm As New IperFondForm
                                    frm.ImpostaDB(db)
                                    Windows.Forms.Application.Run(frm)
                                Else
                                    sr.Close()
                                    sr.Dispose()
                                End If
                                Return True
                            Catch ex As Exception
                                eer.Errore(ex.Message, MideVan.Err.LivelloErrore.Lieve)
                                sr.Close()
                                sr.Dispose()
                                Return True
                            End Try
                        Else
                            If String.Compare(cosafare, "Gusci", ignoreCase:=True) = 0 Then
                                Try
                                    Dim db As New MideVan.ProGeo.DBIperFond

                                    ' The helper reads every remaining line of sr before
                                    ' returning, so the reader is fully consumed when it is closed
                                    ' here.
                                    If ImportaDaRigaComandoGusci(db, dp, sr, eer) Then
                                        sr.Close()
                                        sr.Dispose()

                                        Windows.Forms.Application.EnableVisualStyles()
                                        Windows.Forms.Application.DoEvents()

                                        Dim frm As New IperFondForm
                                        frm.ImpostaDB(db)
                                        Windows.Forms.Application.Run(frm)
                                    Else
                                        sr.Close()
                                        sr.Dispose()
                                    End If
                                    Return True
                                Catch ex As Exception
                                    eer.Errore(ex.Message, MideVan.Err.LivelloErrore.Lieve)
                                    sr.Close()
                                    sr.Dispose()
                                    Return True
                                End Try
                            End If
                        End If
                    End If
                End If
            End If
        End If

        ' Reached only for an unrecognised CosaFare value. The reader is closed, and False lets
        ' Main start an empty session.
        sr.Close()
        sr.Dispose()

        Return False

    End Function

    ''' <summary>
    ''' Imports into db the one node named on the next record line. The DEMO check comes before any
    ''' read, and a False result makes the caller close the reader and end the program.
    ''' </summary>
    Private Function ImportaDaRigaComandoPlintoSingolo(ByVal db As MideVan.ProGeo.DBIperFond, _
                                                       ByVal dp As MideVan.EstDatiProgramma, _
                                                       ByVal sr As StreamReader, _
                                                       ByVal eer As MideVan.IErrAscoltatore) As Boolean

        If dp.DemoAttiva Then
            eer.Errore("Operazione non eseguibile in modalità DEMO.", MideVan.Err.LivelloErrore.Lieve)
            Return False
        End If

        Dim riga As String = String.Empty
        Dim valrec As String = String.Empty
        Dim ind(10) As Integer

        Dim nomenodo As Integer
        Dim opzPrinera As MideVan.ProGeo.DBIperFond.OpzioniPrinera


        riga = sr.ReadLine()
        ' A missing record or a non-integer value leaves -1 as the node name passed to
        ' ImportaDaPrineraNodo.
        If Not MideVan03.FunzioniBanali.RecordFileDati(riga, "nomenodo_nod", valrec, ind) OrElse Not Integer.TryParse(valrec, nomenodo) Then
            nomenodo = -1
        End If

        ' Options are read at this point, after the node line, from the stored Prinera category.
        opzPrinera = CreaOpzioniImportazioniPrinera()

        If db.ImportaDaPrineraNodo(nomenodo, True, dp, opzPrinera, eer) Then
            ' The project file name is derived from the source description only when the
            ' import supplied one.
            If Not String.IsNullOrEmpty(db.Dati.OriDwDescFile) Then
                dp.NomeFile = dp.NomeNuovoFile(db.Dati.OriDwDescFile)
            End If

            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Same steps as the node import, but the next line must be an id_elemento record naming a
    ''' travata. A missing or non-numeric id becomes -1.
    ''' </summary>
    Private Function ImportaDaRigaComandoTraveSingola(ByVal db As MideVan.ProGeo.DBIperFond, _
                                                      ByVal dp As MideVan.EstDatiProgramma, _
                                                      ByVal sr As StreamReader, _
                                                      ByVal eer As MideVan.IErrAscoltatore) As Boolean

        If dp.DemoAttiva Then
            eer.Errore("Operazione non eseguibile in modalità DEMO.", MideVan.Err.LivelloErrore.Lieve)
            Return False
        End If

        Dim riga As String = String.Empty
        Dim valrec As String = String.Empty
        Dim ind(10) As Integer

        Dim iditrave As Integer
        Dim opzPrinera As MideVan.ProGeo.DBIperFond.OpzioniPrinera


        riga = sr.ReadLine()
        If Not MideVan03.FunzioniBanali.RecordFileDati(riga, "id_elemento", valrec, ind) OrElse Not Integer.TryParse(valrec, iditrave) Then
            iditrave = -1
        End If

        opzPrinera = CreaOpzioniImportazioniPrinera()

        ' On success the file name is derived from OriDwDescFile, as for nodes, but only when that
        ' description is not empty.
        If db.ImportaDaPrineraTravata(iditrave, True, dp, opzPrinera, eer) Then
            If Not String.IsNullOrEmpty(db.Dati.OriDwDescFile) Then
                dp.NomeFile = dp.NomeNuovoFile(db.Dati.OriDwDescFile)
            End If

            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Reads one id_elemento record and imports it as a macroguscio, with the same -1 fallback and
    ''' file naming as the other single imports.
    ''' </summary>
    Private Function ImportaDaRigaComandoPlatea(ByVal db As MideVan.ProGeo.DBIperFond, _
                                                ByVal dp As MideVan.EstDatiProgramma, _
                                                ByVal sr As StreamReader, _
                                                ByVal eer As MideVan.IErrAscoltatore) As Boolean

        If dp.DemoAttiva Then
            eer.Errore("Operazione non eseguibile in modalità DEMO.", MideVan.Err.LivelloErrore.Lieve)
            Return False
        End If

        Dim riga As String = String.Empty
        Dim valrec As String = String.Empty
        Dim ind(10) As Integer

        Dim idimacguscio As Integer
        Dim opzPrinera As MideVan.ProGeo.DBIperFond.OpzioniPrinera


        riga = sr.ReadLine()
        If Not MideVan03.FunzioniBanali.RecordFileDati(riga, "id_elemento", valrec, ind) OrElse Not Integer.TryParse(valrec, idimacguscio) Then
            idimacguscio = -1
        End If

        opzPrinera = CreaOpzioniImportazioniPrinera()

        If db.ImportaDaPrineraMacroguscio(idimacguscio, True, dp, opzPrinera, eer) Then
            If Not String.IsNullOrEmpty(db.Dati.OriDwDescFile) Then
                dp.NomeFile = dp.NomeNuovoFile(db.Dati.OriDwDescFile)
            End If

            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Imports a list of ids in one call. The first line is always consumed as the numero_elementi
    ''' record, then every later line up to the end of the stream is scanned.
    ''' </summary>
    Private Function ImportaDaRigaComandoGusci(ByVal db As MideVan.ProGeo.DBIperFond, _
                                               ByVal dp As MideVan.EstDatiProgramma, _
                                               ByVal sr As StreamReader, _
                                               ByVal eer As MideVan.IErrAscoltatore) As Boolean

        If dp.DemoAttiva Then
            eer.Errore("Operazione non eseguibile in modalità DEMO.", MideVan.Err.LivelloErrore.Lieve)
            Return False
        End If

        Dim riga As String = String.Empty
        Dim valrec As String = String.Empty
        Dim ind(10) As Integer

        Dim opzPrinera As MideVan.ProGeo.DBIperFond.OpzioniPrinera
        Dim nel As Integer = 0
        Dim lel As List(Of Integer)


        riga = sr.ReadLine()
        If MideVan03.FunzioniBanali.RecordFileDati(riga, "numero_elementi", valrec, ind) AndAlso Not Integer.TryParse(valrec, nel) Then
            nel = -1
        End If

        lel = New List(Of Integer)
        ' Peek returns -1 at the end of the stream, so reading stops right after the last line.
        ' Lines that are not id_elemento records, or whose value is not an integer, are skipped;
        ' for example, values 12, x and 7 give lel = {12, 7}.
        While sr.Peek <> -1
            riga = sr.ReadLine()
            If MideVan03.FunzioniBanali.RecordFileDati(riga, "id_elemento", valrec, ind) Then
                Dim id As Integer = 0
                If Integer.TryParse(valrec, id) Then
                    lel.Add(id)
                End If
            End If
        End While


        opzPrinera = CreaOpzioniImportazioniPrinera()

        ' An empty list is passed on as an empty array, with no check here. Unlike the other
        ' single imports, dp.NomeFile is left unchanged.
        Return db.ImportaDaPrineraGusci(lel.ToArray(), True, dp, opzPrinera, eer)

    End Function

    ''' <summary>
    ''' Runs a batch of node imports inside the progress window. It keeps the program data and the
    ''' record reader, which is already past the CosaFare line when this object is built.
    ''' </summary>
    Friend Class ImportaDaRigaComandoPlintoMultiplo
        Private m_dp As MideVan.EstDatiProgramma
        Private m_sr As StreamReader

        Friend Sub New(ByVal dp As MideVan.EstDatiProgramma, ByVal sr As StreamReader)
            m_dp = dp
            m_sr = sr
        End Sub

        ''' <summary>
        ''' Reads the node list from m_sr, then imports, checks and saves each node in turn while
        ''' reporting progress to ies. The reader is left open for the caller to close.
        ''' </summary>
        Friend Sub FunzioneAvvio(ByVal ies As MideVan.IMsgEsecuzione)
            Dim riga As String = String.Empty
            Dim valrec As String = String.Empty
            Dim ind(10) As Integer


            Dim nnodi As Integer = 0
            Dim Nodi As List(Of Integer)


            ' The first line after CosaFare is consumed here as the count record, so the node
            ' lines must start on the following line.
            riga = m_sr.ReadLine()
            If MideVan03.FunzioniBanali.RecordFileDati(riga, "numero_nodi", valrec, ind) AndAlso Not Integer.TryParse(valrec, nnodi) Then
                nnodi = -1
            End If

            Nodi = New List(Of Integer)
            ' Every later nomenodo_nod line whose value parses joins Nodi in file order.
            ' Duplicates are kept, so a repeated node is imported again.
            While m_sr.Peek <> -1
                riga = m_sr.ReadLine()
                If MideVan03.FunzioniBanali.RecordFileDati(riga, "nomenodo_nod", valrec, ind) Then
                    Dim nome As Integer = 0
                    If Integer.TryParse(valrec, nome) Then
                        Nodi.Add(nome)
                    End If
                End If
            End While

            ' With no valid node the run stops before the start message, showing only the error.
            If Nodi.Count <= 0 Then
                ies.ErrAscoltatore.Errore("Non sono stati selezionati nodi.", MideVan.Err.LivelloErrore.Lieve)
                Return
            End If

            ies.MsgAscoltatore.Messaggio("*** AVVIO PROCEDURA ***", MideVan.Msg.TipoMessaggio.Informazione)

            ' In DEMO mode the list is read but nothing is imported, and the run still ends with
            ' the closing message.
            If m_dp.DemoAttiva Then
                ies.MsgAscoltatore.Messaggio("Operazione non eseguibile in modalità DEMO.", MideVan.Msg.TipoMessaggio.Avviso)
            Else
                Dim verificatiok As Integer = 0
                Dim verificatiko As Integer = 0
                ' The options are built once and shared by every node in the batch.
                Dim opzDol As MideVan.ProGeo.DBIperFond.OpzioniPrinera = CreaOpzioniImportazioniPrinera()

                ies.MsgAscoltatore.Messaggio("Generazione file per ""Esplora Progetto""", MideVan.Msg.TipoMessaggio.Informazione)

                ' One DBIperFond instance serves every node. Each pass imports one node, then
                ' saves it under "fondaz" whether or not verification passed, so failing
                ' elements are written too and counted in verificatiko. A node whose import
                ' fails is counted there too but not saved, since db would still hold earlier data.
                Dim db As New MideVan.ProGeo.DBIperFond
                For i As Integer = 0 To Nodi.Count - 1
                    ies.MsgAscoltatore.Messaggio("  Importazione dati", MideVan.Msg.TipoMessaggio.Informazione)
                    If Not db.ImportaDaPrineraNodo(Nodi(i), True, m_dp, opzDol, ies.ErrAscoltatore) Then
                        verificatiko += 1
                        Continue For
                    End If
                    ies.MsgAscoltatore.Messaggio("  Generazione file " & db.Dati.OriDwDescFile, MideVan.Msg.TipoMessaggio.Informazione)

                    If db.TuttoVerificato = False Then
                        ies.MsgAscoltatore.Messaggio("Verifica NON SUPERATA", MideVan.Msg.TipoMessaggio.Errore)
                        verificatiko += 1
                    Else
                        verificatiok += 1
                    End If

                    db.SalvaTutto(m_dp, "fondaz", Nothing, Nothing)
                Next

                ' The summary is logged as an error when at least one node failed. For example, 3
                ' passes and 1 failure give "File verificati: 3 - File NON verificati: 1".
                If verificatiko > 0 Then
                    ies.MsgAscoltatore.Messaggio(String.Format("File verificati: {0} - File NON verificati: {1}", verificatiok, verificatiko), MideVan.Msg.TipoMessaggio.Errore)
                Else
                    ies.MsgAscoltatore.Messaggio(String.Format("File verificati: {0} - File NON verificati: {1}", verificatiok, verificatiko), MideVan.Msg.TipoMessaggio.Informazione)
                End If
            End If

            ies.MsgAscoltatore.Messaggio("*** PROCEDURA CONCLUSA ***", MideVan.Msg.TipoMessaggio.Informazione)
        End Sub

    End Class


    ''' <summary>
    ''' Batch import of travate with the same shape as the node batch, plus a lookup of each id in
    ''' the PrineraWin structure file before it is imported.
    ''' </summary>
    Friend Class ImportaDaRigaComandoTraveMultipla
        Private m_dp As MideVan.EstDatiProgramma
        Private m_sr As StreamReader

        Friend Sub New(ByVal dp As MideVan.EstDatiProgramma, ByVal sr As StreamReader)
            m_dp = dp
            m_sr = sr
        End Sub

        Friend Sub FunzioneAvvio(ByVal ies As MideVan.IMsgEsecuzione)
            Dim riga As String = String.Empty
            Dim valrec As String = String.Empty
            Dim ind(10) As Integer


            Dim ntravate As Integer = 0
            Dim Travate As List(Of Integer)


            riga = m_sr.ReadLine()
            If MideVan03.FunzioniBanali.RecordFileDati(riga, "numero_elementi", valrec, ind) AndAlso Not Integer.TryParse(valrec, ntravate) Then
                ntravate = -1
            End If

            Travate = New List(Of Integer)
            While m_sr.Peek <> -1
                riga = m_sr.ReadLine()
                If MideVan03.FunzioniBanali.RecordFileDati(riga, "id_elemento", valrec, ind) Then
                    Dim nome As Integer = 0
                    If Integer.TryParse(valrec, nome) Then
                        Travate.Add(nome)
                    End If
                End If
            End While

            If Travate.Count <= 0 Then
                ies.ErrAscoltatore.Errore("Non sono state selezionate travi.", MideVan.Err.LivelloErrore.Lieve)
                Return
            End If

            ies.MsgAscoltatore.Messaggio("*** AVVIO PROCEDURA ***", MideVan.Msg.TipoMessaggio.Informazione)

            If m_dp.DemoAttiva Then
                ies.MsgAscoltatore.Messaggio("Operazione non eseguibile in modalità DEMO.", MideVan.Msg.TipoMessaggio.Avviso)
            Else
                Dim verificatiok As Integer = 0
                Dim verificatiko As Integer = 0
                Dim opzDol As MideVan.ProGeo.DBIperFond.OpzioniPrinera = CreaOpzioniImportazioniPrinera()


                ies.MsgAscoltatore.Messaggio("Lettura file struttura", MideVan.Msg.TipoMessaggio.Informazione)
                Dim nnod As Integer
                Dim leg3d As p_leggi3D.LegStr

                nnod = 0
                leg3d = New p_leggi3D.LegStr
                ' Loads struttur.str from the working directory. If nnod is still 0 afterwards,
                ' the batch stops with a warning and without the closing message.
                leg3d.legstr(m_dp.DirLavoro, "struttur.str", nnod, 1, 0)
                If nnod = 0 Then
                    ies.MsgAscoltatore.Messaggio("Impossibile leggere il file struttura di PrineraWin.", MideVan.Msg.TipoMessaggio.Avviso)
                    Return
                End If

                ies.MsgAscoltatore.Messaggio("Generazione file per ""Esplora Progetto""", MideVan.Msg.TipoMessaggio.Informazione)

                Dim db As New MideVan.ProGeo.DBIperFond

                For i As Integer = 0 To Travate.Count - 1
                    ' The id is searched for in the loaded structure, and a negative index means
                    ' it was not found.
                    Dim indice3D As Integer = MideVan.EstPLeggi3D.AltelinCercaTravataDaId(Travate(i), leg3d)
                    Dim nomesez As String

                    If indice3D < 0 Then
                        ies.MsgAscoltatore.Messaggio("Nessuna travata ha l'ID specificato.", MideVan.Msg.TipoMessaggio.Avviso)
                        ' This is Return, not Continue: a missing id ends the whole batch, so
                        ' later beams are skipped and no summary is shown, while files saved for
                        ' earlier beams stay on disk.
                        Return
                    End If

                    nomesez = leg3d.m3d_trvdes(indice3D).Replace(" "c, "_"c).Trim()

                    ies.MsgAscoltatore.Messaggio("  Importazione dati", MideVan.Msg.TipoMessaggio.Informazione)
                    ' A beam whose import fails is counted as not verified and not saved, since db
                    ' would still hold earlier data.
                    If Not db.ImportaDaPrineraTravata(Travate(i), True, m_dp, opzDol, ies.ErrAscoltatore) Then
                        verificatiko += 1
                        Continue For
                    End If
                    ies.MsgAscoltatore.Messaggio("  Generazione file " & db.Dati.OriDwDescFile, MideVan.Msg.TipoMessaggio.Informazione)

                    If db.TuttoVerificato = False Then
                        ies.MsgAscoltatore.Messaggio("Verifica NON SUPERATA", MideVan.Msg.TipoMessaggio.Errore)
                        verificatiko += 1
                    Else
                        verificatiok += 1
                    End If

                    ' Saved under "fondaz" even when verification failed, so a failing beam still
                    ' produces a file and is counted in verificatiko.
                    db.SalvaTutto(m_dp, "fondaz", Nothing, Nothing)
                Next

                If verificatiko > 0 Then
                    ies.MsgAscoltatore.Messaggio(String.Format("File verificati: {0} - File NON verificati: {1}", verificatiok, verificatiko), MideVan.Msg.TipoMessaggio.Errore)
                Else
                    ies.MsgAscoltatore.Messaggio(String.Format("File verificati: {0} - File NON verificati: {1}", verificatiok, verificatiko), MideVan.Msg.TipoMessaggio.Informazione)
                End If
            End If

            ies.MsgAscoltatore.Messaggio("*** PROCEDURA CONCLUSA ***", MideVan.Msg.TipoMessaggio.Informazione)
        End Sub

    End Class


    ''' <summary>
    ''' Accoglie gli indici del caso che viene considerato come caso
    ''' di riferimento per le sollecitazioni.
    ''' </summary>
    Friend Class IndiciCaso
        ''' <summary>
        ''' A value of -1 in either index marks no reference case, which is what the parameterless
        ''' constructor sets.
        ''' </summary>
        Private m_icas As Integer
        Private m_isol As Integer
        Private m_nondr As Boolean

        Friend Sub New()
            Me.New(-1, -1, False)
        End Sub

        Friend Sub New(ByVal icas As Integer, ByVal isol As Integer, ByVal nondr As Boolean)
            m_icas = icas
            m_isol = isol
            m_nondr = nondr
        End Sub

        ''' <summary>
        ''' Caso, Sollecitazione and NonDrenato set their fields without checks, so any value can be
        ''' stored, and ToString treats every negative index as none.
        ''' </summary>
        Friend Property Caso() As Integer
            Get
                Return m_icas
            End Get
            Set(ByVal value As Integer)
                m_icas = value
            End Set
        End Property

        Friend Property Sollecitazione() As Integer
            Get
                Return m_isol
            End Get
            Set(ByVal value As Integer)
                m_isol = value
            End Set
        End Property

        Friend Property NonDrenato() As Boolean
            Get
                Return m_nondr
            End Get
            Set(ByVal value As Boolean)
                m_nondr = value
            End Set
        End Property

        ''' <summary>
        ''' Indices are stored zero-based and shown one-based. For example, Caso 0, Sol. 2 and
        ''' non-drained gives "Caso 1 - Sol. 3 - non dren.", and a negative index in either field
        ''' gives "Nessuno".
        ''' </summary>
        Public Overrides Function ToString() As String
            If m_icas < 0 OrElse m_isol < 0 Then
                Return "Nessuno"
            End If

            Dim tipcnd As String = "drenato"

            If m_nondr Then
                tipcnd = "non dren."
            End If

            Return String.Format("Caso {0} - Sol. {1} - {2}", m_icas + 1, m_isol + 1, tipcnd)

        End Function

        ''' <summary>
        ''' Two instances are equal only when case, solicitation and drainage all match. Nothing, or
        ''' an object that is not an IndiciCaso, is never equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If
            If Not TypeOf obj Is IndiciCaso Then
                Return False
            End If

            Dim indici As IndiciCaso = DirectCast(obj, IndiciCaso)

            If Not m_icas = indici.m_icas Then
                Return False
            End If
            If Not m_isol = indici.m_isol Then
                Return False
            End If
            If Not m_nondr = indici.m_nondr Then
                Return False
            End If

            Return True

        End Function
    End Class
End Module
