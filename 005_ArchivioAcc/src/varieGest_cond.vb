' Shared helpers that build the parameter string for launching modules, show information boxes,
' write and parse a bracketed first-line header, keep a trace log and open files in a chosen
' editor. vg4_salvaFilePrimaRiga_ builds the header line that vg4_DatiDaPrimaRiga_ parses back.
' The two trace routines share one log path and do nothing while vg4_traceAttivo is 0.
' vg3_lanciaBloccoNote depends on vg3_settaEditorStampe having already stored the editor path in
' vg3_editStampe.
Imports System.IO
Imports p_gest

Module varieGest_cond

    ''' <summary>
    ''' This stays empty until vg3_settaEditorStampe runs, and vg3_lanciaBloccoNote will not launch
    ''' anything while it is empty.
    ''' </summary>
    Public vg3_editStampe As String = ""
    ''' <summary>
    ''' Zero turns both trace routines into no-ops; any other value enables them.
    ''' </summary>
    Public vg4_traceAttivo As Integer = 0

    '-------------------------------------------------------------------
    '                    LANCIO DOLMENWIN DA TOUCHSCREEN
    '-------------------------------------------------------------------

    Public Function vg4_StringaLancioModuli_(ByVal idtempo As String, Optional ByVal dachi As String = "menu", Optional ByVal versioneDemo As Integer = 0) As String

        Dim rigacomando As String

        ' costuitsce la stringa massiva di parametri passabili.
        ' se versioneDemo=0 sono parametri normali, altrimenti versione demo

        rigacomando = vg4_str_root_(0)

        ' IDC, RCO, IDM and IDT are added only when ge5_idce is non-empty. Otherwise the string
        ' carries just the root item and dachi.
        If gest.Gestionale.ge5_idce <> "" Then

            VarBan.VarieBanali.aggiungi_info(rigacomando, "IDC=" & gest.Gestionale.ge5_idce, 1, 0, 1)
            VarBan.VarieBanali.aggiungi_info(rigacomando, "RCO=19", 1, 0, 1)

            ' Any nonzero versioneDemo sends the placeholder IDM=_ instead of the real ge5_idmi.
            If versioneDemo = 0 Then
                VarBan.VarieBanali.aggiungi_info(rigacomando, "IDM=" & gest.Gestionale.ge5_idmi, 1, 0, 1)
            Else
                VarBan.VarieBanali.aggiungi_info(rigacomando, "IDM=_", 1, 0, 1)
            End If
            VarBan.VarieBanali.aggiungi_info(rigacomando, "IDT=" & idtempo, 1, 0, 1)

        End If

        ' dachi is appended in every case and defaults to "menu".
        VarBan.VarieBanali.aggiungi_info(rigacomando, "dachi=" & dachi, 1, 0, 1)

        Return rigacomando

    End Function
    ''' <summary>
    ''' If apici is 1 the whole string is wrapped in double quotes; any other value returns it bare.
    ''' With diroot C:\Prinera the bare result is |diroot=C:\Prinera|.
    ''' </summary>
    Public Function vg4_str_root_(Optional ByVal apici As Integer = 0) As String
        Dim rigacomando As String

        rigacomando = "|diroot=" & gest.Gestionale.ge2_dir.diroot & "|"
        If apici = 1 Then
            rigacomando = Chr(34) & rigacomando & Chr(34)
        End If

        Return rigacomando
    End Function

    Public Sub vg4_infosu()

        MsgBox("Software Gestionale srl" & Chr(13) & "Via Esempio, 1" & Chr(13) & "00000 - CITTA" & Chr(13) & "Tel. 000/000.00.00" & Chr(13) & "Fax. 000/000.00.01" & Chr(13), MsgBoxStyle.OkOnly + MsgBoxStyle.Information, gest.Gestionale.ge2_TITOLOPROG)
    End Sub

    Public Sub vg4_infoChiave(ByVal rigacomando As String, Optional ByVal infoagg As Integer = 0)

        Dim rispo As String
        ' The key read here is IDC, the same key vg4_StringaLancioModuli_ adds. An empty result is
        ' reported as no hardware key.
        rispo = ArchivioAcc.VarBan.VarieBanali.estraistringadiretto_(rigacomando, "IDC", "", 0, 0)
        If rispo = "" Then
            rispo = "Chiave hardware non trovata."
        Else
            rispo = "ID chiave:" & Chr(13) & rispo
        End If
        If infoagg = 1 Then
            ' With infoagg 1 the message also shows the command line this process was started
            ' with.
            rispo = rispo & Chr(13) & Chr(13) & "command:" & Chr(13) & Command()
        End If
        MsgBox(rispo, vbOKOnly Or MsgBoxStyle.Information, gest.Gestionale.ge2_TITOLOPROG)

    End Sub


    '------------------------------------------------------------------
    '            FUNZIONALITA DI PREPARAZIONE AI LOG
    '-------------------------------------------------------------------


    Public Sub vg4_DatiDaPrimaRiga_(ByVal nomfil As String, Optional ByRef RelDol As Double = 0, Optional ByRef RelFil As Double = 0, _
                                Optional ByRef oggetto As String = "", Optional ByRef ritorno As Integer = 1)
        Dim primariga As String = ""
        Dim dato As String = ""
        Dim sr As StreamReader

        ' The outputs are reset first, so a failed read leaves 0, 0 and "" with ritorno 0; ritorno
        ' 1 means the first line was read.
        RelDol = 0
        RelFil = 0
        oggetto = ""
        ritorno = 1
        Try
            sr = New StreamReader(nomfil)
            Using sr
                ' Only the first line is read; the rest of the file is ignored.
                primariga = sr.ReadLine

                sr.Close()
            End Using
        Catch ex As Exception
            MsgBox("Errore in lettura del file " & nomfil _
             & Chr(13) & "Messaggio: " & ex.Message, MsgBoxStyle.Exclamation, "DOLMENWIN")
            ritorno = 0
            Exit Sub
        End Try

        ' traduco primariga
        ' DOLMENWIN [QuestoProgramma=varie] [Descrizione=gest INI] [Oggetto=varie] [ReleasePrinera=16] [ReleaseQuestoFile=1]

        If ArchivioAcc.VarBan.VarieBanali.estraistringadatesto_(primariga, "RELEASE", dato, "=", "[]", 0) = 1 Then
            ' RELEASE is tried before ReleasePrinera. Val reads only the leading number, so "16a"
            ' gives 16 and text with no number gives 0.
            RelDol = Val(dato)
        ElseIf ArchivioAcc.VarBan.VarieBanali.estraistringadatesto_(primariga, "ReleasePrinera", dato, "=", "[]", 0) = 1 Then
            RelDol = Val(dato)
        End If

        ' Any key missing from the header leaves its output at the value set during the reset.
        If ArchivioAcc.VarBan.VarieBanali.estraistringadatesto_(primariga, "ReleaseQuestoFile", dato, "=", "[]", 0) = 1 Then
            RelFil = Val(dato)
        End If

        If ArchivioAcc.VarBan.VarieBanali.estraistringadatesto_(primariga, "oggetto", dato, "=", "[]", 0) = 1 Then
            oggetto = dato
        End If

    End Sub

    Public Function vg4_salvaFilePrimaRiga_(Optional ByVal descrizione As String = "non_presente", Optional ByVal oggetto As String = "non_presente", _
                             Optional ByVal RelFil As Double = 0) As String

        ' This is the same bracketed format that vg4_DatiDaPrimaRiga_ reads back. With the
        ' defaults and RelFil 0 it yields DOLMENWIN [QuestoProgramma=title]
        ' [Descrizione=non_presente] [Oggetto=non_presente] [ReleasePrinera=19]
        ' [ReleaseQuestoFile=0].
        vg4_salvaFilePrimaRiga_ = "DOLMENWIN [QuestoProgramma=" + gest.Gestionale.ge2_TITOLOPROG + "]" _
                 + " [Descrizione=" + descrizione + "]" + " [Oggetto=" + oggetto + "]" _
                 + " [ReleasePrinera=" & Val("19") & "]" _
                 + " [ReleaseQuestoFile=" & RelFil & "]"

    End Function

    '-------------------------------------------------------------
    '      TRACESIS e contorni
    ' creare e gestire un file nella directory Temp,  di nome INIFILE_tracesis.log  
    ' dove vengono registrate varie informazioni sull'utilizzo dell'ambiente.
    '-------------------------------------------------------------


    Public Sub vg4_tracesis_inizzializza(Optional ByVal cartella As String = "", Optional ByRef ritorno As Integer = 1)

        Dim nomfil As String

        ritorno = 1
        ' With tracing off, the routine returns with ritorno 1 and never touches the file.
        If vg4_traceAttivo = 0 Then
            Exit Sub
        End If

        If cartella = "" Then
            cartella = gest.Gestionale.ge2_dir.dirTem
        End If

        ' If dirTem is C:\Temp and ge2_INIFILE is X, the log is C:\Temp\X_tracesis.log.
        ' vg4_tracesis_agg builds the same path, so both routines work on one file.
        nomfil = cartella & "\" & gest.Gestionale.ge2_INIFILE & "_tracesis.log"

        Try
            ' Without the append flag the writer overwrites the file. The log is restarted with a
            ' single line holding the program title and the current time.
            Using objwriter As New System.IO.StreamWriter(nomfil)
                objwriter.WriteLine(gest.Gestionale.ge2_TITOLOPROG & "  " & Now.ToString)
                objwriter.Close()
            End Using
        Catch ex As Exception
            MsgBox("Errore in scrittura del file " & nomfil _
             & Chr(13) & "Messaggio: " & ex.Message, MsgBoxStyle.Exclamation, "DOLMENWIN")
            ritorno = 0
        End Try
    End Sub

    Public Sub vg4_tracesis_agg(ByVal testo As String, Optional ByVal descrizione As String = "Generico", Optional ByVal cartella As String = "", Optional ByRef ritorno As Integer = 1)

        Dim nomfil As String

        ' Unlike the initializer, this routine leaves ritorno as passed when tracing is off.
        If vg4_traceAttivo = 0 Then
            Exit Sub
        End If

        If cartella = "" Then
            cartella = gest.Gestionale.ge2_dir.dirTem
        End If

        nomfil = cartella & "\" & gest.Gestionale.ge2_INIFILE & "_tracesis.log"
        ritorno = 1

        Try
            ' The True flag appends to the file and creates it if it is absent, so entries can be
            ' added even if the initializer never ran.
            Using objwriter As New System.IO.StreamWriter(nomfil, True)
                Call VarBan.VarieBanali.SalvaDatoFile(objwriter, testo, descrizione, "")
                objwriter.Close()
            End Using
        Catch ex As Exception
            MsgBox("Errore in scrittura del file " & nomfil _
             & Chr(13) & "Messaggio: " & ex.Message, MsgBoxStyle.Exclamation, "DOLMENWIN")
            ritorno = 0
        End Try
    End Sub


    '-------------------------------------------------------------
    '      Gestione Editor di stampa
    '-------------------------------------------------------------

    Public Sub vg3_settaEditorStampe(Optional ByVal edStampe As String = "")
        Dim nomPrg As String = ""

        If edStampe <> "" Then
            vg3_editStampe = edStampe
        End If


        ' The editor is read from the MENU.editor setting in prinera.ini in the dirimp folder.
        nomPrg = gest.Gestionale.ge2_dir.dirimp & "\prinera.ini"

        ' When the MENU.editor setting is found, any "(windir)" in its value is replaced by the
        ' Windows directory. Otherwise the editor is notepad.exe in that directory.
        If VarBan.VarieBanali.impostazionesufile_(nomPrg, "MENU.editor", nomPrg, "", 0, " ") = 1 Then
            Call VarBan.VarieBanali.sostituisci_stringa(nomPrg, "(windir)", _
             System.Environment.GetEnvironmentVariable("windir"), 0, 0, 1, 0)
        Else
            nomPrg = System.Environment.GetEnvironmentVariable("windir") _
             & "\notepad.exe"
        End If

        ' Dir returns "" when nothing matches the path, so a setting that names a missing program
        ' falls back to explorer.exe.
        If Dir(nomPrg) = "" Then
            nomPrg = "explorer.exe"
        End If

        vg3_editStampe = Trim(nomPrg)


    End Sub

    Public Sub vg3_lanciaBloccoNote(ByVal nomfil As String, Optional ByVal soloSeEsiste As Integer = 0)

        ' Only with soloSeEsiste 1 is the file checked first; otherwise the name goes to the
        ' editor even if the file is absent.
        If soloSeEsiste = 1 Then
            If Dir(nomfil) = "" Then
                MsgBox("File inesistente.", MsgBoxStyle.Exclamation, nomfil)
                Exit Sub
            End If
        End If

        If vg3_editStampe <> "" Then
            ' The file name is passed to the editor as its argument string, exactly as given.
            System.Diagnostics.Process.Start(vg3_editStampe, nomfil)
        Else
            MsgBox("Nessun editor previsto per la visualizzazione delle stampe!", MsgBoxStyle.Exclamation, gest.Gestionale.ge2_TITOLOPROG)
        End If
    End Sub

End Module
