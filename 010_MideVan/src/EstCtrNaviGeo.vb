Imports System.ComponentModel
Imports PG_DllR3D

''' <summary>
''' Lists bearing capacity files and settlement files on two tabs. m_fif and m_fcg hold the data.
''' Both ListViews are rebuilt from them and keep only the checked state, by position.
''' NavDatiProgramma must be assigned before any command runs. DefaultEvent makes ISDatoCambiato the
''' event the designer wires on a double-click.
''' </summary>
<DefaultEvent("ISDatoCambiato")> _
Public Class EstCtrNaviGeo
    ''' <summary>
    ''' Definisce le gestioni di un evento.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event ISDatoCambiato(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Flag per l'attivazione o meno degli eventi.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_eventoff As Boolean

    ''' <summary>
    ''' Dati programma
    ''' </summary>
    ''' <remarks></remarks>
    Private m_dp As EstDatiProgramma

    ''' <summary>
    ''' Classe con le indicazioni di impaginazione relazione
    ''' </summary>
    ''' <remarks></remarks>
    Private m_indrel As Model.IndicazioniRelazione

    ''' <summary>
    ''' Opzioni dei calcoli in GeoCentrale.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_opznav As OpzioniNavi

    ''' <summary>
    ''' Elenco dei file IperFond caricati nel controllo.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_fif As List(Of FileDatiIperFond)

    ''' <summary>
    ''' Elenco dei file CedoGran caricati nel controllo.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_fcg As List(Of FileDatiCedoGran)

    ''' <summary>
    ''' Variabile temporanea di conservazione dell'oggetto relazione.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_tmp_rel As RelRelazione

    ''' <summary>
    ''' Variabile temporanea di conservazione degli indici selezionati di IperFond.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_tmp_ind_if() As Integer

    ''' <summary>
    ''' Variabile temporanea di conservazione degli indici selezionati di CedoGran.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_tmp_ind_cg() As Integer

    ''' <summary>
    ''' Variabile temporanea per la lista dei file da importare.
    ''' </summary>
    ''' <remarks></remarks>
    Private m_tmp_ef As List(Of EstFrmNaviGeoImporta.FileDati)

#Region "Classi al livello del controllo"

    ''' <summary>
    ''' Classe di contenimento dei dati del file IperFond.
    ''' </summary>
    ''' <remarks></remarks>
    Private Class FileDatiIperFond
        ''' <summary>
        ''' Nome del file.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_nf As String

        ''' <summary>
        ''' Data del file.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_df As DateTime

        ''' <summary>
        ''' Valore F.S. minimo per: Capacita Portante.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_fsmin_cappor As Nullable(Of Double)

        ''' <summary>
        ''' Valore F.S. minimo per: Resistenza allo Scorrimento.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_fsmin_ressco As Nullable(Of Double)

        ''' <summary>
        ''' Valore F.S. minimo per: Equilibrio al Ribaltamento.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_fsmin_equrib As Nullable(Of Double)

        ''' <summary>
        ''' Valore F.S. minimo per: Equilibrio al Sollevamento.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_fsmin_equsol As Nullable(Of Double)

        ''' <summary>
        ''' Flag per il tutto verificato.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_tutver As Nullable(Of Boolean)

        ''' <summary>
        ''' Funzione di carimento da nome file.
        ''' </summary>
        ''' <param name="nf">Nome del file IperFond</param>
        ''' <remarks></remarks>
        Friend Shared Function CreaDaNomeFile(ByVal nf As String) As FileDatiIperFond
            ' Lettura dal nome file
            Dim tf As Est.TipoFileSalvataggio = Est.FSlDeterminaTipoFile(nf)
            ' Files of any other type give Nothing, not an exception. The date is the file system
            ' creation time, not the last write time. For a path that does not exist,
            ' GetCreationTime returns a fixed placeholder time instead of throwing.
            If (tf <> Est.TipoFileSalvataggio.DorriLin) Then Return Nothing
            '
            ' Lettura data di creazione dal file system
            Dim df As DateTime = System.IO.File.GetCreationTime(nf)

            ' Costruzione dell'oggetto
            Return New FileDatiIperFond(nf, df)
        End Function

        ''' <summary>
        ''' Funzione di confronto in base a cartella, nome e data
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Shared Function ConfrontaPerCartellaNomeData(ByVal x As FileDatiIperFond, ByVal y As FileDatiIperFond) As Integer
            ' Nothing sorts before any entry. The order is folder, then name without extension,
            ' then creation date. Both string steps ignore case and are culture-aware, so
            ' "plinto10" comes before "Plinto2" because '1' sorts before '2'.
            If (x Is Nothing AndAlso y Is Nothing) Then Return 0
            If (x Is Nothing) Then Return -1
            If (y Is Nothing) Then Return 1
            '
            ' Confronto sulla cartella
            Dim scx As String = System.IO.Path.GetDirectoryName(x.NomeFile)
            Dim scy As String = System.IO.Path.GetDirectoryName(y.NomeFile)
            Dim sc As Integer = String.Compare(scx, scy, True)
            If (sc < 0) Then Return -1
            If (sc > 0) Then Return 1

            '
            ' Confronto sul nome
            Dim snx As String = System.IO.Path.GetFileNameWithoutExtension(x.NomeFile)
            Dim sny As String = System.IO.Path.GetFileNameWithoutExtension(y.NomeFile)
            ' The extension is not compared. Two files in the same folder that differ only by
            ' extension are ordered by date.
            Dim sn As Integer = String.Compare(snx, sny, True)
            If (sn < 0) Then Return -1
            If (sn > 0) Then Return 1
            '
            ' Confronto sulla data
            Return DateTime.Compare(x.DataFile, y.DataFile)
        End Function

        ''' <summary>
        ''' Costruzione
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub New()
            m_nf = String.Empty
            ' A default-constructed entry carries the current time as its date, not a file date.
            m_df = DateTime.Now
            m_fsmin_cappor = Nothing
            m_fsmin_ressco = Nothing
            m_fsmin_equrib = Nothing
            m_fsmin_equsol = Nothing
            m_tutver = Nothing
        End Sub

        ''' <summary>
        ''' Costruzione
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub New(ByVal nf As String, ByVal df As DateTime)
            m_nf = nf
            m_df = df
            m_fsmin_cappor = Nothing
            m_fsmin_ressco = Nothing
            m_fsmin_equrib = Nothing
            m_fsmin_equsol = Nothing
            m_tutver = Nothing
        End Sub

        ''' <summary>
        ''' Proprietà: nome del file
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property NomeFile() As String
            Get
                Return m_nf
            End Get
            Set(ByVal value As String)
                m_nf = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: Data del file
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property DataFile() As DateTime
            Get
                Return m_df
            End Get
            Set(ByVal value As DateTime)
                m_df = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: F.S. minimo - Capacità portante.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property FsMinCapPor() As Nullable(Of Double)
            Get
                Return m_fsmin_cappor
            End Get
            Set(ByVal value As Nullable(Of Double))
                m_fsmin_cappor = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: F.S. minimo - Resistenza allo scorrimento. 
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property FsMinResSco() As Nullable(Of Double)
            Get
                Return m_fsmin_ressco
            End Get
            Set(ByVal value As Nullable(Of Double))
                m_fsmin_ressco = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: F.S. minimo - Equilibrio al ribaltamento.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property FsMinEquRib() As Nullable(Of Double)
            Get
                Return m_fsmin_equrib
            End Get
            Set(ByVal value As Nullable(Of Double))
                m_fsmin_equrib = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: F.S. minimo - Equilibrio al sollevamento.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property FsMinEquSol() As Nullable(Of Double)
            Get
                Return m_fsmin_equsol
            End Get
            Set(ByVal value As Nullable(Of Double))
                m_fsmin_equsol = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: Tutto Verificato
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property TuttoVerificato() As Nullable(Of Boolean)
            Get
                Return m_tutver
            End Get
            Set(ByVal value As Nullable(Of Boolean))
                m_tutver = value
            End Set
        End Property

        ''' <summary>
        ''' Esegue l'aggiornamento dei dati con quello richiesto.
        ''' </summary>
        ''' <param name="ies"></param>
        ''' <remarks></remarks>
        Friend Function AggiornaDati(ByVal ies As IMsgEsecuzione) As Boolean
            ' With parallel calculation this runs on a worker task and writes only this entry's
            ' fields. The list reads them only when redrawn after the dialog closes.
            ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}.", m_nf), Msg.TipoMessaggio.Nessuno)

            ' Cleared before the Try, so a file that cannot be opened or calculated ends up in the
            ' not-run group rather than with stale results.
            m_fsmin_cappor = Nothing
            m_fsmin_ressco = Nothing
            m_fsmin_equrib = Nothing
            m_fsmin_equsol = Nothing
            m_tutver = Nothing

            Try
                Dim dbp As New ProGeo.DBIperFond

                dbp.ApriFile(m_nf, Nothing)

                ' If Calcola returns False the values stay empty, yet the method returns True.
                ' Only exceptions return False.
                If (dbp.Modello.Calcola) Then
                    m_fsmin_cappor = dbp.Modello.Risultati.VerCapPorFsMin
                    m_fsmin_ressco = dbp.Modello.Risultati.VerResScoFsMin
                    m_fsmin_equrib = dbp.Modello.Risultati.VerEquRibFsMin
                    m_fsmin_equsol = dbp.Modello.Risultati.VerEquSolFsMin
                    m_tutver = dbp.TuttoVerificato
                End If
            Catch ex As Exception
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0} | {1}.", m_nf, ex.Message), Msg.TipoMessaggio.Errore)
                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Crea la relazione relativa al file, ritorna Nothing in caso di errore.
        ''' </summary>
        ''' <param name="ind">Indicazioni per la relazione</param>
        ''' <param name="riass">True per relazione riassuntiva, false per completa</param>
        ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function CreaRelazione(ByVal ind As Model.IndicazioniRelazione, ByVal riass As Boolean, ByVal ies As IMsgEsecuzione) As RelRelazione
            ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}.", m_nf), Msg.TipoMessaggio.Nessuno)

            ' Unlike AggiornaDati, the results are read after CreaRelazione without testing
            ' Calcola. An exception discards the report and leaves the values empty.
            m_fsmin_cappor = Nothing
            m_fsmin_ressco = Nothing
            m_fsmin_equrib = Nothing
            m_fsmin_equsol = Nothing
            m_tutver = Nothing

            Dim rel As RelRelazione = Nothing

            Try
                Dim dbp As New ProGeo.DBIperFond

                dbp.ApriFile(m_nf, Nothing)

                rel = dbp.Modello.CreaRelazione(ind, riass)

                m_fsmin_cappor = dbp.Modello.Risultati.VerCapPorFsMin
                m_fsmin_ressco = dbp.Modello.Risultati.VerResScoFsMin
                m_fsmin_equrib = dbp.Modello.Risultati.VerEquRibFsMin
                m_fsmin_equsol = dbp.Modello.Risultati.VerEquSolFsMin
                m_tutver = dbp.TuttoVerificato
            Catch ex As Exception
                rel = Nothing
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0} | {1}.", m_nf, ex.Message), Msg.TipoMessaggio.Errore)
            End Try

            Return rel
        End Function

        ''' <summary>
        ''' Aggiorna le sollecitazioni dal modello di origine.
        ''' </summary>
        ''' <param name="dp">Dati di riferimento</param>
        ''' <param name="opzn">Opzioni da considerare per l'importazione e il calcolo</param>
        ''' <param name="st">Se true salva le modifiche</param>
        ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function AggiornaSollecitazioni(ByVal dp As EstDatiProgramma, ByVal opzn As OpzioniNavi, ByVal st As Boolean, ByVal ies As IMsgEsecuzione) As Boolean
            '
            ' Verifica che il file si trovi in Fondaz e sia nella cartella corrente
            Dim cf As String = System.IO.Path.GetDirectoryName(m_nf)
            ' Only the name of the file's own folder is tested, ignoring case. A file in
            ' "...\Fondaz" passes; one in "...\fondaz\sub" does not. GetDirectoryName returns the
            ' folder without a trailing separator, which is what lets EndsWith match.
            If Not cf.EndsWith("fondaz", True, Globalization.CultureInfo.CurrentUICulture) Then
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, impossibile eseguire il comando per i file che non si trovano nella sottocartella ""fondaz"".", m_nf), Msg.TipoMessaggio.Errore)
                Return False
            End If
            ' This is an ordinal, case-sensitive substring test on the folder path, not a prefix
            ' test. The working folder may appear anywhere inside it.
            If Not cf.Contains(dp.DirLavoro) Then
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, impossibile eseguire il comando per i file che non si trovano nella cartella di lavoro corrente.", m_nf), Msg.TipoMessaggio.Errore)
                Return False
            End If

            '
            ' Effettuo l'importazione delle sollecitazioni.
            Try
                Dim dbp As New ProGeo.DBIperFond

                dbp.ApriFile(m_nf, Nothing)

                ' This test runs before the cached results are cleared. A file rejected here, or
                ' by the folder tests above, keeps the values and group it already had.
                If (dbp.Dati.Origine = ProGeo.DatiIperFond.OrigineDati.Nessuna) Then
                    ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, impossibile aggiornare le sollecitazioni perchè il file non proviene da Prinera.", m_nf), Msg.TipoMessaggio.Errore)
                    Return False
                End If

                '
                ' Azzera i dati ridondanti
                m_fsmin_cappor = Nothing
                ' From here on, a failed import or calculation leaves the entry without results,
                ' so it is listed under "Verifiche non eseguite".
                m_fsmin_ressco = Nothing
                m_fsmin_equrib = Nothing
                m_fsmin_equsol = Nothing
                m_tutver = Nothing

                Dim opzimpdol As New ProGeo.DBIperFond.OpzioniPrinera
                opzimpdol.MetodoAnalisiGeo = opzn.IperFondMetodoAnalisiGeo
                opzimpdol.ImportaSollEqu = opzn.IperFondImportaSollEqu

                If Not dbp.ImportaDaPrineraSollecitazioni(dp, opzimpdol, Nothing) Then
                    ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, impossibile importare le sollecitazioni da Prinera.", m_nf), Msg.TipoMessaggio.Errore)
                    Return False
                End If

                ' Results are cached only when the calculation succeeds. A failed calculation
                ' still counts as success for this method and still reaches the save step.
                If (dbp.Modello.Calcola) Then
                    m_fsmin_cappor = dbp.Modello.Risultati.VerCapPorFsMin
                    m_fsmin_ressco = dbp.Modello.Risultati.VerResScoFsMin
                    m_fsmin_equrib = dbp.Modello.Risultati.VerEquRibFsMin
                    m_fsmin_equsol = dbp.Modello.Risultati.VerEquSolFsMin
                    m_tutver = dbp.TuttoVerificato
                End If

                '
                ' Salvataggio
                If (st) Then
                    ' EseguiAggiornaSollecitazioniTutto always passes st as True, so every file
                    ' whose import succeeds is written back into the fondaz subfolder of the
                    ' working folder.
                    dbp.SalvaTutto(dp, "fondaz", "pg", "ifo")

                    ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, processato e salvato nella sottocartella ""fondaz"" del lavoro corrente.", m_nf), Msg.TipoMessaggio.Nessuno)
                Else
                    ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}.", m_nf), Msg.TipoMessaggio.Nessuno)
                End If
            Catch ex As Exception
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0} | {1}.", m_nf, ex.Message), Msg.TipoMessaggio.Errore)
                Return False
            End Try

            Return True
        End Function

    End Class

    ''' <summary>
    ''' Classe di contenimento dei dati del file CedoGran.
    ''' </summary>
    ''' <remarks></remarks>
    Private Class FileDatiCedoGran
        ''' <summary>
        ''' Nome del file.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_nf As String

        ''' <summary>
        ''' Data del file.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_df As DateTime

        ''' <summary>
        ''' Valore Cedimento massimo per: Cedimento immediato 
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_cdmax_imm As Nullable(Of Double)

        ''' <summary>
        ''' Valore Cedimento massimo per: Cedimento in lungo termine
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_cdmax_lun As Nullable(Of Double)

        ''' <summary>
        ''' Flag per il tutto verificato.
        ''' </summary>
        ''' <remarks></remarks>
        Dim m_tutver As Nullable(Of Boolean)

        ''' <summary>
        ''' Funzione di carimento da nome file.
        ''' </summary>
        ''' <param name="nf">Nome del file CedoGran</param>
        ''' <remarks></remarks>
        Friend Shared Function CreaDaNomeFile(ByVal nf As String) As FileDatiCedoGran
            ' Lettura dal nome file
            Dim tf As Est.TipoFileSalvataggio = Est.FSlDeterminaTipoFile(nf)
            ' Same rule as for bearing capacity files: another type gives Nothing, and the date is
            ' the creation time.
            If (tf <> Est.TipoFileSalvataggio.ISCedoGran) Then Return Nothing
            '
            ' Lettura data di creazione dal file system
            Dim df As DateTime = System.IO.File.GetCreationTime(nf)

            ' Costruzione dell'oggetto
            Return New FileDatiCedoGran(nf, df)
        End Function

        ''' <summary>
        ''' Funzione di confronto in base a cartella, nome e data
        ''' </summary>
        ''' <param name="x"></param>
        ''' <param name="y"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Shared Function ConfrontaPerCartellaNomeData(ByVal x As FileDatiCedoGran, ByVal y As FileDatiCedoGran) As Integer
            ' Same ordering as for bearing capacity files: Nothing first, then folder, name
            ' without extension and creation date.
            If (x Is Nothing AndAlso y Is Nothing) Then Return 0
            If (x Is Nothing) Then Return -1
            If (y Is Nothing) Then Return 1
            '
            ' Confronto sulla cartella
            Dim scx As String = System.IO.Path.GetDirectoryName(x.NomeFile)
            Dim scy As String = System.IO.Path.GetDirectoryName(y.NomeFile)
            Dim sc As Integer = String.Compare(scx, scy, True)
            If (sc < 0) Then Return -1
            If (sc > 0) Then Return 1

            '
            ' Confronto sul nome
            Dim snx As String = System.IO.Path.GetFileNameWithoutExtension(x.NomeFile)
            Dim sny As String = System.IO.Path.GetFileNameWithoutExtension(y.NomeFile)
            Dim sn As Integer = String.Compare(snx, sny, True)
            If (sn < 0) Then Return -1
            If (sn > 0) Then Return 1
            '
            ' Confronto sulla data
            Return DateTime.Compare(x.DataFile, y.DataFile)
        End Function

        ''' <summary>
        ''' Costruzione
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub New()
            m_nf = String.Empty
            m_df = DateTime.Now
            m_cdmax_imm = Nothing
            m_cdmax_lun = Nothing
            m_tutver = Nothing
        End Sub

        ''' <summary>
        ''' Costruzione
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sub New(ByVal nf As String, ByVal df As DateTime)
            m_nf = nf
            m_df = df
            m_cdmax_imm = Nothing
            m_cdmax_lun = Nothing
            m_tutver = Nothing
        End Sub

        ''' <summary>
        ''' Proprietà: nome del file
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property NomeFile() As String
            Get
                Return m_nf
            End Get
            Set(ByVal value As String)
                m_nf = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: Data del file
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property DataFile() As DateTime
            Get
                Return m_df
            End Get
            Set(ByVal value As DateTime)
                m_df = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: Cedimento massimo - Cedimento immediato.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property CedMaxImm() As Nullable(Of Double)
            Get
                Return m_cdmax_imm
            End Get
            Set(ByVal value As Nullable(Of Double))
                m_cdmax_imm = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: Cedimento massimo - Cedimento in lungo termine.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property CedMaxLunTer() As Nullable(Of Double)
            Get
                Return m_cdmax_lun
            End Get
            Set(ByVal value As Nullable(Of Double))
                m_cdmax_lun = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: Tutto Verificato
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Property TuttoVerificato() As Nullable(Of Boolean)
            Get
                Return m_tutver
            End Get
            Set(ByVal value As Nullable(Of Boolean))
                m_tutver = value
            End Set
        End Property

        ''' <summary>
        ''' Esegue l'aggiornamento dei dati con quello richiesto.
        ''' </summary>
        ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
        ''' <remarks></remarks>
        Friend Function AggiornaDati(ByVal ies As IMsgEsecuzione) As Boolean
            ' Runs on a worker task when parallel calculation is on. It writes only this entry's
            ' fields.
            ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}.", m_nf), Msg.TipoMessaggio.Nessuno)

            m_cdmax_imm = Nothing
            m_cdmax_lun = Nothing
            m_tutver = Nothing

            Try
                Dim dbp As New ProGeo.DBCedoGran

                dbp.ApriFile(m_nf, Nothing)

                ' As for bearing capacity files, only an exception returns False. A False Calcola
                ' only leaves the settlements empty.
                If (dbp.Modello.Calcola) Then
                    m_cdmax_imm = dbp.Modello.Risultati.CedimentoImmMax()
                    m_cdmax_lun = dbp.Modello.Risultati.CedimentoLunTerMax()
                    m_tutver = dbp.TuttoVerificato
                End If
            Catch ex As Exception
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0} | {1}.", m_nf, ex.Message), Msg.TipoMessaggio.Errore)
                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Crea la relazione relativa al file, ritorna Nothing in caso di errore.
        ''' </summary>
        ''' <param name="ind">Indicazioni per la relazione</param>
        ''' <param name="riass">True per relazione riassuntiva, false per completa</param>
        ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function CreaRelazione(ByVal ind As Model.IndicazioniRelazione, ByVal riass As Boolean, ByVal ies As IMsgEsecuzione) As RelRelazione
            ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}.", m_nf), Msg.TipoMessaggio.Nessuno)

            m_cdmax_imm = Nothing
            m_cdmax_lun = Nothing
            m_tutver = Nothing

            Dim rel As RelRelazione = Nothing

            Try
                Dim dbp As New ProGeo.DBCedoGran

                dbp.ApriFile(m_nf, Nothing)

                ' The settlements are read after the report is built, without testing Calcola.
                rel = dbp.Modello.CreaRelazione(ind, riass)

                m_cdmax_imm = dbp.Modello.Risultati.CedimentoImmMax()
                m_cdmax_lun = dbp.Modello.Risultati.CedimentoLunTerMax()
                m_tutver = dbp.TuttoVerificato
            Catch ex As Exception
                rel = Nothing
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0} | {1}.", m_nf, ex.Message), Msg.TipoMessaggio.Errore)
            End Try

            Return rel
        End Function

        ''' <summary>
        ''' Aggiorna le sollecitazioni dal modello di origine.
        ''' </summary>
        ''' <param name="dp">Dati di riferimento</param>
        ''' <param name="opzn">Opzioni da considerare per l'importazione e il calcolo</param>
        ''' <param name="st">Se true salva le modifiche</param>
        ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function AggiornaSollecitazioni(ByVal dp As EstDatiProgramma, ByVal opzn As OpzioniNavi, ByVal st As Boolean, ByVal ies As IMsgEsecuzione) As Boolean
            '
            ' Verifica che il file si trovi in Fondaz e sia nella cartella corrente
            Dim cf As String = System.IO.Path.GetDirectoryName(m_nf)
            ' Same folder rules as for bearing capacity files: the parent folder name must end in
            ' fondaz, ignoring case, and contain the working folder as an ordinal substring.
            If Not cf.EndsWith("fondaz", True, Globalization.CultureInfo.CurrentUICulture) Then
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, impossibile eseguire il comando per i file che non si trovano nella sottocartella ""fondaz"".", m_nf), Msg.TipoMessaggio.Errore)
                Return False
            End If
            If Not cf.Contains(dp.DirLavoro) Then
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, impossibile eseguire il comando per i file che non si trovano nella cartella di lavoro corrente.", m_nf), Msg.TipoMessaggio.Errore)
                Return False
            End If

            '
            ' Effettuo l'importazione delle sollecitazioni.
            Try
                Dim dbp As New ProGeo.DBCedoGran

                dbp.ApriFile(m_nf, Nothing)

                ' Tested before the cached settlements are cleared, so a rejected file keeps its
                ' previous values.
                If (dbp.Dati.Origine = ProGeo.DatiCedoGran.OrigineDati.Nessuna) Then
                    ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, impossibile aggiornare le sollecitazioni perchè il file non proviene da Prinera.", m_nf), Msg.TipoMessaggio.Errore)
                    Return False
                End If

                '
                ' Azzera i dati ridondanti
                m_cdmax_imm = Nothing
                m_cdmax_lun = Nothing
                m_tutver = Nothing

                Dim opzimpdol As New ProGeo.DBCedoGran.OpzioniPrinera
                opzimpdol.MetodoCalcolo = opzn.CedoGranMetodoCalcolo
                opzimpdol.ImportaSollRara = opzn.CedoGranImportaSollRara
                opzimpdol.ImportaSollFreq = opzn.CedoGranImportaSollFreq
                opzimpdol.ImportaSollQPerm = opzn.CedoGranImportaSollQPerm

                If Not dbp.ImportaDaPrineraSollecitazioni(dp, opzimpdol, Nothing) Then
                    ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, impossibile importare le sollecitazioni da Prinera.", m_nf), Msg.TipoMessaggio.Errore)
                    Return False
                End If

                ' Settlements are cached only when Calcola succeeds. The save below runs either
                ' way.
                If (dbp.Modello.Calcola) Then
                    m_cdmax_imm = dbp.Modello.Risultati.CedimentoImmMax()
                    m_cdmax_lun = dbp.Modello.Risultati.CedimentoLunTerMax()
                    m_tutver = dbp.TuttoVerificato
                End If

                '
                ' Salvataggio
                If (st) Then
                    dbp.SalvaTutto(dp, "fondaz", "pg", "cgr")

                    ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}, processato e salvato nella sottocartella ""fondaz"" del lavoro corrente.", m_nf), Msg.TipoMessaggio.Nessuno)
                Else
                    ies.MsgAscoltatore.Messaggio(String.Format(" - File {0}.", m_nf), Msg.TipoMessaggio.Nessuno)
                End If
            Catch ex As Exception
                ies.MsgAscoltatore.Messaggio(String.Format(" - File {0} | {1}.", m_nf, ex.Message), Msg.TipoMessaggio.Errore)
                Return False
            End Try

            Return True
        End Function

    End Class

    ''' <summary>
    ''' Classe con le opzioni di calcolo e importazione dei parametri.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OpzioniNavi
        '
        ' Opzioni generiche
        ''' <summary>
        ''' Flag per il calcolo di più programmi in parallelo.
        ''' </summary>
        ''' <remarks></remarks>
        Private m_calpar As Boolean

        ''' <summary>
        ''' Timeout massimo per il completamento di tutti i task.
        ''' </summary>
        ''' <remarks></remarks>
        Private m_ptmons As Integer

        '
        ' Opzioni importazione dei dati cedoigran
        ''' <summary>
        ''' Metodo di calcolo dei cedimenti (Prove SPT e CPT oppure Moduli di deformazione)
        ''' </summary>
        ''' <remarks></remarks>
        Private m_cgr_imp_mcal As ProGeo.DBCedoGran.OpzioniPrinera.MetodoCalcoloCedimenti

        ''' <summary>
        ''' Flag per l'importazione della soll. Rara
        ''' </summary>
        ''' <remarks></remarks>
        Private m_cgr_imp_rara As Boolean

        ''' <summary>
        ''' Flag per l'importazione della soll. Frequente
        ''' </summary>
        ''' <remarks></remarks>
        Private m_cgr_imp_freq As Boolean

        ''' <summary>
        ''' Flag per l'importazione della soll. Quasi permanente
        ''' </summary>
        ''' <remarks></remarks>
        Private m_cgr_imp_qper As Boolean

        ' Opzioni importazione dei dati iperfond
        ''' <summary>
        ''' Metodo di analisi geotecnica (0-N.T.C. 08, 1-Norme Precedenti)
        ''' </summary>
        ''' <remarks></remarks>
        Private m_ifo_met_ang As Integer

        ''' <summary>
        ''' Flag per l'importazione della soll. Equilibrio (sollevamento e ribaltamento)
        ''' </summary>
        ''' <remarks></remarks>
        Private m_ifo_imp_equ As Boolean

        ''' <summary>
        ''' Costruzione
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Imposta i valori di default.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub ImpostaPredefiniti()
            ' Calcolo parallelo abilitato
            m_calpar = True

            ' Timeout massimo
            m_ptmons = 5000

            ' Opzioni importazione dei dati cedoigran
            m_cgr_imp_mcal = ProGeo.DBCedoGran.OpzioniPrinera.MetodoCalcoloCedimenti.ProveSPTeCPT
            ' By default only the quasi-permanent combination is imported for settlements.
            m_cgr_imp_rara = False
            m_cgr_imp_freq = False
            m_cgr_imp_qper = True

            ' Opzioni importazione dei dati iperfond
            m_ifo_met_ang = 0
            ' By default the loads for the uplift and overturning checks are not imported.
            m_ifo_imp_equ = False
        End Sub

        ''' <summary>
        ''' Proprietà: Calcolo parallelo su più fondazioni.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CalcoloParallelo() As Boolean
            Get
                Return m_calpar
            End Get
            Set(ByVal value As Boolean)
                m_calpar = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: Timeout massimo per il completamento di tutti i task.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Timeout() As Integer
            Get
                ' Milliseconds, passed to Task.WaitAll as the limit for a whole batch.
                ' ImpostaPredefiniti sets 5000.
                Return m_ptmons
            End Get
            Set(ByVal value As Integer)
                m_ptmons = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: metodo per il calcolo dei cedimenti
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CedoGranMetodoCalcolo() As ProGeo.DBCedoGran.OpzioniPrinera.MetodoCalcoloCedimenti
            Get
                Return m_cgr_imp_mcal
            End Get
            Set(ByVal value As ProGeo.DBCedoGran.OpzioniPrinera.MetodoCalcoloCedimenti)
                m_cgr_imp_mcal = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: flag per l'importazione delle sollecitazioni della combinazione Rara
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CedoGranImportaSollRara() As Boolean
            Get
                Return m_cgr_imp_rara
            End Get
            Set(ByVal value As Boolean)
                m_cgr_imp_rara = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: flag per l'importazione delle sollecitazioni della combinazione Frequente
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CedoGranImportaSollFreq() As Boolean
            Get
                Return m_cgr_imp_freq
            End Get
            Set(ByVal value As Boolean)
                m_cgr_imp_freq = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: flag per l'importazione delle sollecitazioni della combinazione Quasi Permanente
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property CedoGranImportaSollQPerm() As Boolean
            Get
                Return m_cgr_imp_qper
            End Get
            Set(ByVal value As Boolean)
                m_cgr_imp_qper = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: metodo di analisi geotecnica
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IperFondMetodoAnalisiGeo() As Integer
            Get
                Return m_ifo_met_ang
            End Get
            Set(ByVal value As Integer)
                m_ifo_met_ang = value
            End Set
        End Property

        ''' <summary>
        ''' Proprietà: flag per l'importazione delle sollecitazioni per le verifiche a sollevamento e ribaltamento
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property IperFondImportaSollEqu() As Boolean
            Get
                Return m_ifo_imp_equ
            End Get
            Set(ByVal value As Boolean)
                m_ifo_imp_equ = value
            End Set
        End Property

    End Class

#End Region

#Region "Metodi pubblici del CONTROLLO"
    ''' <summary>
    ''' Dati programma
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Property NavDatiProgramma() As EstDatiProgramma
        Get
            Return m_dp
        End Get
        Set(value As EstDatiProgramma)
            m_dp = value
        End Set
    End Property

    ''' <summary>
    ''' Indicazioni condivise per la creazione delle relazioni.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Property NavIndicazioniRelazione() As Model.IndicazioniRelazione
        Get
            Return m_indrel
        End Get
        Set(value As Model.IndicazioniRelazione)
            m_indrel = value
        End Set
    End Property

    ''' <summary>
    ''' Oggetto che contiene le opzioni per i calcoli in GeoCentrale. (indicato per impostare le opzioni)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public ReadOnly Property NavOpzioni() As OpzioniNavi
        Get
            ' Returns the live options object. Changes made through it apply to the next command
            ' without any reassignment.
            Return m_opznav
        End Get
    End Property

    ''' <summary>
    ''' Numero di file elencati.
    ''' </summary>
    ''' <remarks></remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public ReadOnly Property NavNumeroFileIperFond() As Integer
        Get
            Return m_fif.Count
        End Get
    End Property

    ''' <summary>
    ''' Numero di file elencati.
    ''' </summary>
    ''' <remarks></remarks>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public ReadOnly Property NavNumeroFileCedoGran() As Integer
        Get
            Return m_fcg.Count
        End Get
    End Property

    ''' <summary>
    ''' Aggiunge uno o più file fra quelli esistenti nella cartella di lavoro e sottocartella.
    ''' </summary>
    ''' <param name="car">Sottocartella da esaminare.</param>
    ''' <param name="sotcar">Flag per l'inclusione delle sotto cartelle.</param>
    ''' <remarks></remarks>
    Public Sub NavAggiungiFile(ByVal car As String, ByVal sotcar As Boolean)
        CtrAggiungiFile(car, sotcar)
    End Sub

    ''' <summary>
    ''' Ritorna un elenco di string con nome alla cartella elencata.
    ''' </summary>
    ''' <param name="sel">Se true ritorna solo quelli selezionati</param>
    ''' <remarks></remarks>
    Public Function NavFileIperFond(ByVal sel As Boolean) As IList(Of String)
        Dim fl As New List(Of String)(m_fif.Count)

        If (sel) Then
            ' Names come back in ascending index order, which is list order.
            Dim il() As Integer = CheckedIperFondIndici()

            For i As Integer = 0 To il.Length - 1
                fl.Add(m_fif(il(i)).NomeFile)
            Next
        Else
            For i As Integer = 0 To m_fif.Count - 1
                fl.Add(m_fif(i).NomeFile)
            Next
        End If

        Return fl
    End Function

    ''' <summary>
    ''' Ritorna un elenco di string con nome alla cartella elencata.
    ''' </summary>
    ''' <param name="sel">Se true ritorna solo quelli selezionati</param>
    ''' <remarks></remarks>
    Public Function NavFileCedoGran(ByVal sel As Boolean) As IList(Of String)
        Dim fl As New List(Of String)(m_fif.Count)

        If (sel) Then
            Dim il() As Integer = CheckedCedoGranIndici()

            For i As Integer = 0 To il.Length - 1
                fl.Add(m_fcg(il(i)).NomeFile)
            Next
        Else
            For i As Integer = 0 To m_fcg.Count - 1
                fl.Add(m_fcg(i).NomeFile)
            Next
        End If

        Return fl
    End Function

#End Region

#Region "Proprietà private del controllo"
#End Region

#Region "Evento"
    ''' <summary>
    ''' Segnala il cambiamento di un dato.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SegnalaDatoCambiato()
        ' ISDatoCambiatoEvent is the hidden field VB creates for the event, and it is Nothing when
        ' nobody has subscribed. Handlers are invoked one by one on the calling thread, so an
        ' exception in one stops the rest.
        If (ISDatoCambiatoEvent Is Nothing) Then Exit Sub

        For Each esch As ISDatoCambiatoEventHandler In ISDatoCambiatoEvent.GetInvocationList()
            esch.Invoke(Me, System.EventArgs.Empty)
        Next
    End Sub
#End Region

#Region "Costruzione"
    ''' <summary>
    ''' Costruzione
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Init. LicenseManager nella progettazione
        If (ComponentModel.LicenseManager.UsageMode = ComponentModel.LicenseUsageMode.Designtime) Then
            ' At design time only the license check is added here. The rest of the constructor
            ' still runs.
            FlightControl.LaunchStatusCheck(Me.GetType(), Me, True)
        End If

        ' Events stay off while the designer code and CtrImposta run. Building the lists therefore
        ' triggers no button refresh and no change signal.
        m_eventoff = True

        ' Inizializzazioni
        InitializeComponent()

        '
        ' Inizializza i dati
        m_dp = Nothing
        ' m_dp stays Nothing until NavDatiProgramma is assigned. Every command that reads
        ' DirLavoro, TitoloProg or CartellaFile depends on it.
        m_indrel = New Model.IndicazioniRelazione
        ' The OpzioniNavi constructor leaves every field at its type default: parallel calculation
        ' off, timeout 0, all import flags False, and the first enum value. ImpostaPredefiniti
        ' must be called through NavOpzioni to get the documented defaults.
        m_opznav = New OpzioniNavi

        m_fif = New List(Of FileDatiIperFond)
        m_fcg = New List(Of FileDatiCedoGran)

        m_tmp_rel = Nothing
        m_tmp_ind_if = Nothing
        m_tmp_ind_cg = Nothing
        m_tmp_ef = Nothing

        ' Init. componenti
        CtrImposta()

        m_eventoff = False
    End Sub
#End Region

#Region "Metodi privati del CONTROLLO"
    Private Sub CtrImposta()
        ' Componente ListView
        c_lis_cpo.BeginUpdate()

        c_lis_cpo.CheckBoxes = True
        c_lis_cpo.FullRowSelect = True
        ' Multiple selection is off. Commands work on checked items, not on selected ones.
        c_lis_cpo.MultiSelect = False
        c_lis_cpo.ShowGroups = True
        c_lis_cpo.ShowItemToolTips = True
        c_lis_cpo.View = View.Details

        c_lis_cpo.Items.Clear()
        c_lis_cpo.Groups.Clear()
        c_lis_cpo.Columns.Clear()

        c_lis_cpo.Columns.Add("Nome", 150, HorizontalAlignment.Left)
        c_lis_cpo.Columns.Add("Cartella", 200, HorizontalAlignment.Left)
        c_lis_cpo.Columns.Add("Data", 100, HorizontalAlignment.Left)
        c_lis_cpo.Columns.Add("Capacità portante [FS]", 100, HorizontalAlignment.Left)
        c_lis_cpo.Columns.Add("Scorrimento [FS]", 100, HorizontalAlignment.Left)
        c_lis_cpo.Columns.Add("Ribaltamento [FS]", 100, HorizontalAlignment.Left)
        c_lis_cpo.Columns.Add("Sollevamento [FS]", 100, HorizontalAlignment.Left)

        ' CtrAggiorna uses these groups by index: 0 failed, 1 passed, 2 not run. The order matches
        ' the images in c_iml_ver, so keep the two aligned.
        c_lis_cpo.Groups.Add("ko", "Non verificati")
        c_lis_cpo.Groups.Add("ok", "Verificati")
        c_lis_cpo.Groups.Add("nn", "Verifiche non eseguite")

        c_lis_cpo.EndUpdate()

        c_lis_ced.BeginUpdate()

        c_lis_ced.CheckBoxes = True
        c_lis_ced.FullRowSelect = True
        c_lis_ced.MultiSelect = False
        c_lis_ced.ShowGroups = True
        c_lis_ced.ShowItemToolTips = True
        c_lis_ced.View = View.Details

        c_lis_ced.Items.Clear()
        c_lis_ced.Groups.Clear()
        c_lis_ced.Columns.Clear()

        c_lis_ced.Columns.Add("Nome", 150, HorizontalAlignment.Left)
        c_lis_ced.Columns.Add("Cartella", 200, HorizontalAlignment.Left)
        c_lis_ced.Columns.Add("Data", 100, HorizontalAlignment.Left)
        c_lis_ced.Columns.Add("Ced. immediato [cm]", 200, HorizontalAlignment.Left)
        c_lis_ced.Columns.Add("Ced. lungo termine [cm]", 200, HorizontalAlignment.Left)

        c_lis_ced.Groups.Add("ko", "Non verificati")
        c_lis_ced.Groups.Add("ok", "Verificati")
        c_lis_ced.Groups.Add("nn", "Verifiche non eseguite")

        c_lis_ced.EndUpdate()

        ' Aggiornamento della grafica
        CtrAggiorna()

        ' Aggiornamento dello stato dei tasti
        CtrAggiornaAttivazioneTasti()
    End Sub

    Private Sub CtrAggiorna()
        ' The checked state lives only in the ListView, so it is read before Items.Clear and put
        ' back by position after the rebuild. An entry keeps its check only if it stays at the
        ' same index in m_fif.
        Dim il_iperfond() As Integer = CheckedIperFondIndici()
        Dim il_cedogran() As Integer

        ' Aggiorna elenco IperFond
        c_lis_cpo.BeginUpdate()
        c_lis_cpo.Items.Clear()

        For i As Integer = 0 To m_fif.Count - 1
            Dim c_lvi As New ListViewItem

            c_lvi.Text = System.IO.Path.GetFileName(m_fif(i).NomeFile)
            c_lvi.SubItems.Add(System.IO.Path.GetDirectoryName(m_fif(i).NomeFile))
            ' Short date in the current culture.
            c_lvi.SubItems.Add(m_fif(i).DataFile.ToShortDateString)

            If m_fif(i).FsMinCapPor.HasValue() Then
                ' N2 gives two decimals with group separators in the current culture; 1234.567
                ' shows as "1,234.57" with English settings.
                c_lvi.SubItems.Add(String.Format("{0:N2}", m_fif(i).FsMinCapPor.Value))
            Else
                c_lvi.SubItems.Add("-")
            End If

            If m_fif(i).FsMinResSco.HasValue() Then
                c_lvi.SubItems.Add(String.Format("{0:N2}", m_fif(i).FsMinResSco.Value))
            Else
                c_lvi.SubItems.Add("-")
            End If

            If m_fif(i).FsMinEquRib.HasValue() Then
                c_lvi.SubItems.Add(String.Format("{0:N2}", m_fif(i).FsMinEquRib.Value))
            Else
                c_lvi.SubItems.Add("-")
            End If

            If m_fif(i).FsMinEquSol.HasValue() Then
                c_lvi.SubItems.Add(String.Format("{0:N2}", m_fif(i).FsMinEquSol.Value))
            Else
                c_lvi.SubItems.Add("-")
            End If

            If m_fif(i).TuttoVerificato.HasValue() Then
                If (m_fif(i).TuttoVerificato.Value) Then
                    ' Group and image indices are positional. CtrImposta adds the groups in the
                    ' order ko, ok, nn, and c_iml_ver holds red, green and grey at 0, 1 and 2.
                    ' Reordering either one breaks the pairing of failed, passed and not-run files
                    ' with their group and star.
                    c_lvi.Group = c_lis_cpo.Groups(1)
                    c_lvi.ImageIndex = 1
                Else
                    c_lvi.Group = c_lis_cpo.Groups(0)
                    c_lvi.BackColor = Color.Red
                    c_lvi.ForeColor = Color.White
                    c_lvi.ImageIndex = 0
                End If
            Else
                c_lvi.Group = c_lis_cpo.Groups(2)
                c_lvi.ImageIndex = 2
            End If

            c_lis_cpo.Items.Add(c_lvi)

            ' Setting Checked raises ItemChecked. Every caller sets m_eventoff to True first, so
            ' those handlers return at once instead of refreshing buttons and signalling a change
            ' for each restored check. Call this method only with m_eventoff set.
            If Array.IndexOf(il_iperfond, i) >= 0 Then c_lvi.Checked = True
        Next

        c_lis_cpo.EndUpdate()

        ' Aggiorna elenco CedoGran
        il_cedogran = CheckedCedoGranIndici()

        c_lis_ced.BeginUpdate()
        c_lis_ced.Items.Clear()

        For i As Integer = 0 To m_fcg.Count - 1
            Dim c_lvi As New ListViewItem

            c_lvi.Text = System.IO.Path.GetFileName(m_fcg(i).NomeFile)
            c_lvi.SubItems.Add(System.IO.Path.GetDirectoryName(m_fcg(i).NomeFile))
            c_lvi.SubItems.Add(m_fcg(i).DataFile.ToShortDateString)

            If m_fcg(i).CedMaxImm.HasValue() Then
                c_lvi.SubItems.Add(String.Format("{0:N2}", m_fcg(i).CedMaxImm.Value))
            Else
                c_lvi.SubItems.Add("-")
            End If

            If m_fcg(i).CedMaxLunTer.HasValue() Then
                c_lvi.SubItems.Add(String.Format("{0:N2}", m_fcg(i).CedMaxLunTer.Value))
            Else
                c_lvi.SubItems.Add("-")
            End If

            If m_fcg(i).TuttoVerificato.HasValue() Then
                If (m_fcg(i).TuttoVerificato.Value) Then
                    c_lvi.Group = c_lis_ced.Groups(1)
                    c_lvi.ImageIndex = 1
                Else
                    c_lvi.Group = c_lis_ced.Groups(0)
                    c_lvi.BackColor = Color.Red
                    c_lvi.ForeColor = Color.White
                    c_lvi.ImageIndex = 0
                End If
            Else
                c_lvi.Group = c_lis_ced.Groups(2)
                c_lvi.ImageIndex = 2
            End If

            c_lis_ced.Items.Add(c_lvi)

            If Array.IndexOf(il_cedogran, i) >= 0 Then c_lvi.Checked = True
        Next

        c_lis_ced.EndUpdate()
    End Sub

    Private Sub CtrAggiornaAttivazioneTasti()
        '
        ' Determinazione del risultato.
        GroupBox2.Text = "Selezione file"
        Dim il_iperfond() As Integer = CheckedIperFondIndici()
        Dim il_cedogran() As Integer = CheckedCedoGranIndici()

        ' Counts over both tabs drive the whole-list commands and the report. Counts for the
        ' visible tab drive select all, select none, remove and delete. Remove and delete still
        ' act on the checked entries of both lists.
        Dim nums_complessiva As Integer = il_iperfond.Length + il_cedogran.Length
        Dim numt_complessiva As Integer = m_fif.Count + m_fcg.Count
        Dim nums_contestuale As Integer = 0
        Dim numt_contestuale As Integer = 0

        ' If no tab matches, the per-tab counts stay 0 and the tab-bound buttons are disabled.
        If (c_tab0.SelectedTab Is c_tab0_cpo) Then
            GroupBox2.Text = "Selezione file IperFond"
            nums_contestuale = il_iperfond.Length
            numt_contestuale = m_fif.Count
        ElseIf (c_tab0.SelectedTab Is c_tab0_ced) Then
            GroupBox2.Text = "Selezione file CedoGran"
            nums_contestuale = il_cedogran.Length
            numt_contestuale = m_fcg.Count
        End If

        '
        ' Gestione dei pulsanti
        If (numt_complessiva > 0) Then
            c_ele_svu.Enabled = True
            c_ele_agd.Enabled = True
        Else
            c_ele_svu.Enabled = False
            c_ele_agd.Enabled = False
        End If

        ' The report is enabled as soon as one file of either kind is checked.
        If (nums_complessiva > 0) Then
            c_ele_rel.Enabled = True
        Else
            c_ele_rel.Enabled = False
        End If

        If (numt_contestuale > 0) Then
            c_fil_seltut.Enabled = True
            c_fil_selnul.Enabled = True
        Else
            c_fil_seltut.Enabled = False
            c_fil_selnul.Enabled = False
        End If

        If (nums_contestuale > 0) Then
            c_fil_rim.Enabled = True
            c_fil_eli.Enabled = True
        Else
            c_fil_rim.Enabled = False
            c_fil_eli.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Esegue l'azione di aggiornamento della lista di file e dati.
    ''' </summary>
    ''' <param name="opch">Scelta delle chiusura.</param>
    ''' <remarks></remarks>
    Private Sub CtrAggiornaDati(ByVal opch As FrmMsgEsecuzioneBgt.OpzioniChiusura)
        Try
            Dim frm As New FrmMsgEsecuzioneBgt

            ' Attached before ShowDialog, so the list is redrawn and the change signalled when the
            ' form closes.
            AddHandler frm.FormClosed, AddressOf FrmMsgEsecuzioneBgt_Close_AggiornaDati
            frm.MsgOpzioniChiusura = opch
            ' The reread covers every listed file, whatever is checked.
            frm.MsgFunzioneAvvio = AddressOf AggiornaDatiTutto
            frm.MsgMostraMessaggi = True
            frm.TopMost = True
            frm.BringToFront()

            frm.ShowDialog(Me)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Aggiunge uno o più file fra quelli esistenti nella cartella di lavoro e sottocartella.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function CtrAggiungiFile() As Integer
        Dim frm As New EstFrmNaviGeoImporta
        ' m_dp is Nothing after construction. NavDatiProgramma must be set before this command,
        ' before any message box that uses TitoloProg, and before the load import.
        frm.NavCartellaRicerca = m_dp.DirLavoro

        If frm.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim ifl() As String = frm.FileDatiSelezionati(Est.TipoFileSalvataggio.DorriLin)
            Dim fn_iperfond As Integer = CtrAggiungiFileIperFond(ifl)
            Dim cgl() As String = frm.FileDatiSelezionati(Est.TipoFileSalvataggio.ISCedoGran)
            Dim fn_cedogran As Integer = CtrAggiungiFileCedoGran(cgl)

            Return fn_iperfond + fn_cedogran
        End If

        Return 0
    End Function

    Private Sub CtrAggiungiFile(ByVal car As String, ByVal sotcar As Boolean)
        ' A new list is created for each search. The search lambda fills it and the close handler
        ' reads and then releases it, so it must exist before the dialog starts.
        m_tmp_ef = New List(Of EstFrmNaviGeoImporta.FileDati)

        ' The lambda captures car and sotcar and runs inside the dialog, so the search receives
        ' the dialog's message interface.
        Dim act As FrmMsgEsecuzioneBgt.FunzioneAvvio = Sub(ies As IMsgEsecuzione)
                                                           EstFrmNaviGeoImporta.RicercaElencoFile(car, ies, m_tmp_ef, sotcar)
                                                       End Sub

        Try
            Dim f As New FrmMsgEsecuzioneBgt

            AddHandler f.FormClosed, AddressOf FrmMsgEsecuzioneBgt_Close_AggiungiFile
            f.MsgOpzioniChiusura = FrmMsgEsecuzioneBgt.OpzioniChiusura.SoloME
            f.MsgFunzioneAvvio = act
            f.MsgMostraMessaggi = True
            f.TopMost = True
            f.BringToFront()

            f.ShowDialog(Me)
        Catch ex As Exception
        End Try
    End Sub

    Private Function CtrAggiungiFileIperFond(ByVal fifel As IList(Of String)) As Integer
        Dim c_fne As Integer = 0

        '
        ' Carica i nuovi files
        For i As Integer = 0 To fifel.Count - 1
            Dim gia_presente As Boolean = False

            For j As Integer = 0 To m_fif.Count - 1

                ' Il confronto viene fatto sulla base del nome. Possibili problemi in caso
                ' per sistema operativo case sensitive.
                If String.Compare(m_fif(j).NomeFile, fifel(i), True) = 0 Then
                    gia_presente = True
                    Exit For
                End If
            Next
            If (Not gia_presente) Then
                m_fif.Add(FileDatiIperFond.CreaDaNomeFile(fifel(i)))
                c_fne += 1
            End If
        Next

        Return c_fne
    End Function

    Private Function CtrAggiungiFileCedoGran(ByVal fcgel As IList(Of String)) As Integer
        Dim c_fne As Integer = 0

        '
        ' Carica i nuovi files
        For i As Integer = 0 To fcgel.Count - 1
            Dim gia_presente As Boolean = False

            For j As Integer = 0 To m_fcg.Count - 1

                ' Il confronto viene fatto sulla base del nome. Possibili problemi in caso
                ' per sistema operativo case sensitive.
                If String.Compare(m_fcg(j).NomeFile, fcgel(i), True) = 0 Then
                    gia_presente = True
                    Exit For
                End If
            Next
            If (Not gia_presente) Then
                m_fcg.Add(FileDatiCedoGran.CreaDaNomeFile(fcgel(i)))
                c_fne += 1
            End If
        Next

        Return c_fne
    End Function

    ''' <summary>
    ''' Esegue l'azione di creazione relazione per i dati selezionati.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrCreaRelazione()
        Try
            ' The checked indices are copied before the dialog opens because the composition code
            ' reads these fields, not the ListViews. They stay meaningful only while the lists are
            ' unchanged, and the close handler clears them.
            m_tmp_ind_if = CheckedIperFondIndici()
            m_tmp_ind_cg = CheckedCedoGranIndici()

            Dim frm As New FrmMsgEsecuzioneBgt

            AddHandler frm.FormClosed, AddressOf FrmMsgEsecuzioneBgt_Close_CreaRelazione
            frm.MsgOpzioniChiusura = FrmMsgEsecuzioneBgt.OpzioniChiusura.AuMENonChiudere
            frm.MsgFunzioneAvvio = AddressOf CreaRelazioneTutto
            frm.MsgMostraMessaggi = True
            frm.TopMost = True
            frm.BringToFront()

            frm.ShowDialog(Me)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Esegue l'azione di aggiornamento delle sollecitazioni per i dati selezionati.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CtrAggiornaSollecitazioni()
        Try
            Dim frm As New FrmMsgEsecuzioneBgt

            AddHandler frm.FormClosed, AddressOf FrmMsgEsecuzioneBgt_Close_AggiornaSollecitazioni
            frm.MsgOpzioniChiusura = FrmMsgEsecuzioneBgt.OpzioniChiusura.AuMENonChiudere
            frm.MsgFunzioneAvvio = AddressOf AggiornaSollecitazioniTutto
            frm.MsgMostraMessaggi = True
            frm.TopMost = True
            frm.BringToFront()

            frm.ShowDialog(Me)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Esegue l'avvio dell'esecuzione per l'aggiornamento di tutti i file indipendentemente
    ''' dalla selezione corrente.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AggiornaDatiTutto(ByVal ies As IMsgEsecuzione)
        ies.MsgAscoltatore.Messaggio("*** AVVIO LETTURA ***", Msg.TipoMessaggio.Nessuno)
        EseguiAggiornaDatiTutto(ies)
        ies.MsgAscoltatore.Messaggio("*** LETTURA TERMINATA ***", Msg.TipoMessaggio.Nessuno)
    End Sub

    ''' <summary>
    ''' Esegue l'aggiornamento dei dati con quello richiesto.
    ''' </summary>
    ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
    ''' <remarks></remarks>
    Private Sub EseguiAggiornaDatiTutto(ByVal ies As IMsgEsecuzione)
        ' With parallel calculation each file becomes one task on the default scheduler. Each task
        ' writes only its own entry's fields. The tasks share ies, which receives messages from
        ' several threads at once.
        If m_opznav.CalcoloParallelo Then
            Dim trycol As TaskFactory = Task.Factory
            Dim tasklist As New List(Of Task)(m_fif.Count + m_fcg.Count)

            '
            ' Lancio tutti i task
            For index As Integer = 0 To m_fif.Count - 1
                Dim i_f As Integer = index ' each task keeps its own file (the loop variable moves on)
                Dim act As Action = Sub() m_fif(i_f).AggiornaDati(ies)
                tasklist.Add(trycol.StartNew(act))
            Next

            For index As Integer = 0 To m_fcg.Count - 1
                Dim i_f As Integer = index
                Dim act As Action = Sub() m_fcg(i_f).AggiornaDati(ies)
                tasklist.Add(trycol.StartNew(act))
            Next

            '
            ' Attendo i risultati
            Try
                ' Timeout is in milliseconds and covers the whole batch, not each file. With the
                ' default 5000 and twenty files, all twenty must finish within five seconds. On
                ' expiry WaitAll returns False without cancelling anything. Unfinished tasks keep
                ' running and can still write their entry's results. A value of -1 waits without
                ' limit.
                Dim r As Boolean = Task.WaitAll(tasklist.ToArray(), m_opznav.Timeout)

                If Not r Then
                    ies.MsgAscoltatore.Messaggio("Superato il tempo massimo per il completamento dell'operazione", Msg.TipoMessaggio.Errore)
                    Exit Sub
                End If
            Catch ex As Exception
                ' WaitAll wraps task exceptions in an AggregateException. Only its message is
                ' logged, and the routine then ends normally. AggiornaDati catches errors raised
                ' while reading a file, so what reaches here comes from outside that Try.
                ies.MsgAscoltatore.Messaggio(ex.Message, Msg.TipoMessaggio.Errore)
            End Try
        Else
            ' Scorre tutti gli elementi
            For index As Integer = 0 To m_fif.Count - 1
                ' The sequential path has no time limit. Files are processed in list order,
                ' bearing capacity first.
                m_fif(index).AggiornaDati(ies)
            Next
            For index As Integer = 0 To m_fcg.Count - 1
                m_fcg(index).AggiornaDati(ies)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Crea la relazione sfruttando le librerie riportate in cross-thread.
    ''' </summary>
    ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
    ''' <remarks></remarks>
    Private Sub CreaRelazioneTutto(ByVal ies As IMsgEsecuzione)
        '
        ' Fase di calcolo delle relazioni
        ies.MsgAscoltatore.Messaggio("*** AVVIO CREAZIONE RELAZIONI ***", Msg.TipoMessaggio.Nessuno)
        ' Every listed file is recalculated, checked or not, through the same routine as the
        ' reread command. The indices saved in CtrCreaRelazione only choose which rows enter the
        ' summary.
        EseguiAggiornaDatiTutto(ies)
        ies.MsgAscoltatore.Messaggio("*** CREAZIONE TERMINATA ***", Msg.TipoMessaggio.Nessuno)

        '
        ' Fase di composizione delle relazioni
        ies.MsgAscoltatore.Messaggio("*** AVVIO COMPOSIZIONE RELAZIONE ***", Msg.TipoMessaggio.Nessuno)

        ' A new report object is built for each run. The close handler reads m_tmp_rel after the
        ' dialog has closed and saves it.
        m_tmp_rel = New RelRelazione
        ComponiRelazioneTutto(m_tmp_rel, ies)

        ies.MsgAscoltatore.Messaggio("*** COMPOSIZIONE TERMINATA ***", Msg.TipoMessaggio.Nessuno)
    End Sub

    ''' <summary>
    ''' Esegue il calcolo delle relazioni.
    ''' </summary>
    ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
    ''' <param name="relcol_if">Collection (occorre salvare in una variabile globale per evitare il Dispose).</param>
    ''' <param name="relcol_cg">Collection (occorre salvare in una variabile globale per evitare il Dispose).</param>
    ''' <remarks></remarks>
    Private Sub EseguiCreaRelazioneTutto(ByVal ies As IMsgEsecuzione, ByRef relcol_if As System.Collections.Concurrent.BlockingCollection(Of Tuple(Of Integer, RelRelazione)), ByRef relcol_cg As System.Collections.Concurrent.BlockingCollection(Of Tuple(Of Integer, RelRelazione)))
        ' Both collections are created here and handed out through the ByRef parameters only after
        ' every add has completed.
        Dim relcol1 As New Collections.Concurrent.BlockingCollection(Of Tuple(Of Integer, RelRelazione))
        Dim relcol2 As New Collections.Concurrent.BlockingCollection(Of Tuple(Of Integer, RelRelazione))

        If m_opznav.CalcoloParallelo Then
            Dim trycol As TaskFactory = Task.Factory
            Dim tasklist As New List(Of Task)(m_fif.Count + m_fcg.Count)

            '
            ' Lancio tutti i task
            For index As Integer = 0 To m_fif.Count - 1
                Dim i_f As Integer = index ' each task keeps its own file (the loop variable moves on)
                Dim act As Action = Sub()
                                        ' Each report is paired with its list index because tasks
                                        ' finish in any order. The index, not the position in the
                                        ' collection, identifies the file.
                                        Dim rel As Tuple(Of Integer, RelRelazione) = Tuple.Create(i_f, m_fif(i_f).CreaRelazione(m_indrel, False, ies))

                                        relcol1.Add(rel)
                                    End Sub
                tasklist.Add(trycol.StartNew(act))
            Next

            For index As Integer = 0 To m_fcg.Count - 1
                Dim i_f As Integer = index
                Dim act As Action = Sub()
                                        Dim rel As Tuple(Of Integer, RelRelazione) = Tuple.Create(i_f, m_fcg(i_f).CreaRelazione(m_indrel, False, ies))

                                        relcol2.Add(rel)
                                    End Sub
                tasklist.Add(trycol.StartNew(act))
            Next

            '
            ' Attendo i risultati
            Try
                ' Expiry or any task fault clears m_tmp_rel and returns before CompleteAdding. The
                ' ByRef collections are then left as the caller passed them.
                Dim r As Boolean = Task.WaitAll(tasklist.ToArray(), m_opznav.Timeout)

                If Not r Then
                    ies.MsgAscoltatore.Messaggio("Superato il tempo massimo per il completamento dell'operazione", Msg.TipoMessaggio.Errore)
                    m_tmp_rel = Nothing
                    Exit Sub
                End If
            Catch ex As Exception
                ies.MsgAscoltatore.Messaggio(ex.Message, Msg.TipoMessaggio.Errore)
                m_tmp_rel = Nothing
                Exit Sub
            End Try
        Else
            ' Scorre tutti gli elementi
            For index As Integer = 0 To m_fif.Count - 1
                Dim rel As Tuple(Of Integer, RelRelazione) = Tuple.Create(index, m_fif(index).CreaRelazione(m_indrel, False, ies))
                relcol1.Add(rel)
            Next
            For index As Integer = 0 To m_fcg.Count - 1
                Dim rel As Tuple(Of Integer, RelRelazione) = Tuple.Create(index, m_fcg(index).CreaRelazione(m_indrel, False, ies))
                relcol2.Add(rel)
            Next
        End If

        ' CompleteAdding marks both collections finished. A consumer using GetConsumingEnumerable
        ' then stops once they are drained instead of blocking.
        relcol1.CompleteAdding()
        relcol2.CompleteAdding()

        relcol_if = relcol1
        relcol_cg = relcol2
    End Sub

    ''' <summary>
    ''' Componi la relazione completa dopo il calcolo di tutti i files e il reperimento delle relazioni.
    ''' </summary>
    ''' <param name="rel">Oggetto finale dove integrare la relazione.</param>
    ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
    ''' <remarks></remarks>
    Private Sub ComponiRelazioneTutto(ByVal rel As RelRelazione, ByVal ies As IMsgEsecuzione)
        Dim a_par As RelEParagrafo = Nothing
        Dim a_tit As RelETitolo = Nothing
        Dim a_tab As RelETabella = Nothing
        Dim a_tabr As RelTabRiga = Nothing
        Dim a_tabc As RelTabCella = Nothing
        Dim opzt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
        '
        ' *** Elementi di testata ***
        a_tit = New RelETitolo("Verifiche Geotecniche.", 1, rel)
        ' Paragraphs are attached to m_tmp_rel, while titles and tables go to rel. They are the
        ' same object only because CreaRelazioneTutto passes m_tmp_rel here.
        a_par = New RelEParagrafo(m_tmp_rel)
        a_par.Inserisci("Segue il riassunto delle verifiche delle fondazioni analizzate.")

        '
        ' *** Riassunto degli elementi IperFond ***
        If Not m_tmp_ind_if Is Nothing AndAlso m_tmp_ind_if.Length > 0 Then
            a_tit = New RelETitolo("Stato Limite Ultimo", 2, rel)
            a_tab = New RelETabella(rel)
            a_tabr = New RelTabRiga(a_tab)
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Fondazione")
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Cap.Portante")
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Scorrimento")
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Ribaltamento")
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Sollevamento")
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Verifica")
            For i As Integer = 0 To m_fif.Count - 1
                ' Rows follow list order, not the order in which files were checked. Array.IndexOf
                ' returns -1 for unchecked positions.
                If Array.IndexOf(m_tmp_ind_if, i) >= 0 Then
                    a_tabr = New RelTabRiga(a_tab)
                    a_tabc = New RelTabCella(a_tabr)
                    a_tabc.Inserisci(m_fif(i).NomeFile)
                    a_tabc = New RelTabCella(a_tabr)
                    If m_fif(i).FsMinCapPor.HasValue() Then
                        a_tabc.Inserisci(String.Format("{0:N2}", m_fif(i).FsMinCapPor.Value))
                    Else
                        a_tabc.Inserisci("-")
                    End If
                    a_tabc = New RelTabCella(a_tabr)
                    If m_fif(i).FsMinResSco.HasValue() Then
                        a_tabc.Inserisci(String.Format("{0:N2}", m_fif(i).FsMinResSco.Value))
                    Else
                        a_tabc.Inserisci("-")
                    End If
                    a_tabc = New RelTabCella(a_tabr)
                    If m_fif(i).FsMinEquRib.HasValue() Then
                        a_tabc.Inserisci(String.Format("{0:N2}", m_fif(i).FsMinEquRib.Value))
                    Else
                        a_tabc.Inserisci("-")
                    End If
                    a_tabc = New RelTabCella(a_tabr)
                    If m_fif(i).FsMinEquSol.HasValue() Then
                        a_tabc.Inserisci(String.Format("{0:N2}", m_fif(i).FsMinEquSol.Value))
                    Else
                        a_tabc.Inserisci("-")
                    End If
                    a_tabc = New RelTabCella(a_tabr)
                    If m_fif(i).TuttoVerificato.HasValue() Then
                        If (m_fif(i).TuttoVerificato.Value) Then
                            a_tabc.Inserisci("SI")
                        Else
                            a_tabc.Inserisci("NO", New RelStileTes(Drawing.Color.Red, False, True))
                        End If
                    Else
                        a_tabc.Inserisci("-")
                    End If
                End If
            Next
            ' The detailed section covers the checked file with the lowest bearing capacity factor
            ' of safety. Example: values 1.8, 1.2 and 1.2 pick the first 1.2, because only a
            ' strictly lower value replaces the pick. Files without a value are skipped. If no
            ' file has one, the detailed section is left out.
            Dim imaxfs As Nullable(Of Integer) = FsMinIperFondCapPort(m_tmp_ind_if)
            If imaxfs.HasValue Then
                a_tit = New RelETitolo("Calcolo dettagliato", 3, rel)
                a_par = New RelEParagrafo(m_tmp_rel)
                a_par.Inserisci("Segue la verifica in dettaglio per il caso più severo tra tutti quelli analizzati.")
                ' CreaRelazione reopens the file and recalculates. The detailed part therefore
                ' reflects the file as it is on disk now, and this entry's cached values are
                ' refreshed as well.
                Dim r1 As RelRelazione = m_fif(imaxfs.Value).CreaRelazione(m_indrel, False, ies)
                rel.Incorpora(r1, 3, False)
            End If
        End If

        '
        ' *** Riassunto degli elementi CedoGran ***
        If Not m_tmp_ind_cg Is Nothing AndAlso m_tmp_ind_cg.Length > 0 Then
            a_tit = New RelETitolo("Stato Limite di Esercizio", 2, rel)
            a_tab = New RelETabella(rel)
            a_tabr = New RelTabRiga(a_tab)
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Fondazione")
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Ced.immediato ")
            a_tabc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, m_indrel.UMConvenzioni, opzt.OpzioniSimbolo)
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Ced. lungo termine ")
            a_tabc.Inserisci(UMisConvenzioni.Tipologia.Lunghezze, m_indrel.UMConvenzioni, opzt.OpzioniSimbolo)
            a_tabc = New RelTabCella(a_tabr)
            a_tabc.StileCrea()
            a_tabc.Stile.SfoColore = Drawing.Color.LightGray
            a_tabc.Inserisci("Verifica")
            For i As Integer = 0 To m_fcg.Count - 1
                If Array.IndexOf(m_tmp_ind_cg, i) >= 0 Then
                    a_tabr = New RelTabRiga(a_tab)
                    a_tabc = New RelTabCella(a_tabr)
                    a_tabc.Inserisci(m_fcg(i).NomeFile)
                    a_tabc = New RelTabCella(a_tabr)
                    If m_fcg(i).CedMaxImm.HasValue() Then
                        a_tabc.Inserisci(m_fcg(i).CedMaxImm.Value, UMisConvenzioni.Tipologia.Lunghezze, m_indrel.UMConvenzioni, opzt.OpzioniNumero)
                    Else
                        a_tabc.Inserisci("-")
                    End If
                    a_tabc = New RelTabCella(a_tabr)
                    If m_fcg(i).CedMaxLunTer.HasValue() Then
                        a_tabc.Inserisci(m_fcg(i).CedMaxLunTer.Value, UMisConvenzioni.Tipologia.Lunghezze, m_indrel.UMConvenzioni, opzt.OpzioniNumero)
                    Else
                        a_tabc.Inserisci("-")
                    End If
                    a_tabc = New RelTabCella(a_tabr)
                    If m_fcg(i).TuttoVerificato.HasValue() Then
                        If (m_fcg(i).TuttoVerificato.Value) Then
                            a_tabc.Inserisci("SI")
                        Else
                            a_tabc.Inserisci("NO", New RelStileTes(Drawing.Color.Red, False, True))
                        End If
                    Else
                        a_tabc.Inserisci("-")
                    End If
                End If
            Next
            ' For settlements the most severe case is the largest immediate settlement, so the
            ' maximum is searched here. Ties keep the first file, and missing values are skipped.
            Dim imaxfs As Nullable(Of Integer) = FsMaxCedoGranCedImm(m_tmp_ind_cg)
            If imaxfs.HasValue Then
                a_tit = New RelETitolo("Calcolo dettagliato", 3, rel)
                a_par = New RelEParagrafo(m_tmp_rel)
                a_par.Inserisci("Segue la verifica in dettaglio per il caso più severo tra tutti quelli analizzati.")
                Dim r1 As RelRelazione = m_fcg(imaxfs.Value).CreaRelazione(m_indrel, False, ies)
                rel.Incorpora(r1, 3, False)
            End If
        End If

        '
        ' *** Impostazione degli stili standard ***
        AssegnaStileParagrafoStandard(rel, m_indrel.StiParAltezzaTesto, m_indrel.StiParNomeFont, m_indrel.StiParAllineamento, "MideVan Paragrafo")
        ' The standard styles are applied last so they also reach the content incorporated from
        ' the detailed reports.
        AssegnaStileTabellaStandard(rel, m_indrel.StiTabAltezzaTesto, m_indrel.StiTabNomeFont, m_indrel.StiTabAllineamento, "MideVan Tabella")
        AssegnaStileImmagineStandard(rel, m_indrel.StiImgAltezzaTesto, m_indrel.StiImgNomeFont, m_indrel.StiImgAllineamento, "MideVan Immagine")
    End Sub

    ''' <summary>
    ''' Esegue l'avvio dell'esecuzione per l'aggiornamento delle sollecitazioni.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AggiornaSollecitazioniTutto(ByVal ies As IMsgEsecuzione)
        ies.MsgAscoltatore.Messaggio("*** AVVIO LETTURA ***", Msg.TipoMessaggio.Nessuno)
        EseguiAggiornaSollecitazioniTutto(ies)
        ies.MsgAscoltatore.Messaggio("*** LETTURA TERMINATA ***", Msg.TipoMessaggio.Nessuno)
    End Sub

    ''' <summary>
    ''' Esegue l'aggiornamento delle sollecitazioni dal modello di origine.
    ''' </summary>
    ''' <param name="ies">Interfaccia per la gestione dei messaggi.</param>
    ''' <remarks></remarks>
    Private Sub EseguiAggiornaSollecitazioniTutto(ByVal ies As IMsgEsecuzione)
        If m_opznav.CalcoloParallelo Then
            Dim trycol As TaskFactory = Task.Factory
            Dim tasklist As New List(Of Task)(m_fif.Count + m_fcg.Count)

            '
            ' Lancio tutti i task
            For index As Integer = 0 To m_fif.Count - 1
                ' Every listed file is imported and saved, checked or not. Files that fail the
                ' folder or origin tests only log an error and keep their values.
                Dim i_f As Integer = index
                Dim act As Action = Sub() m_fif(i_f).AggiornaSollecitazioni(m_dp, m_opznav, True, ies)
                tasklist.Add(trycol.StartNew(act))
            Next

            For index As Integer = 0 To m_fcg.Count - 1
                Dim i_f As Integer = index
                Dim act As Action = Sub() m_fcg(i_f).AggiornaSollecitazioni(m_dp, m_opznav, True, ies)
                tasklist.Add(trycol.StartNew(act))
            Next

            '
            ' Attendo i risultati
            Try
                Dim r As Boolean = Task.WaitAll(tasklist.ToArray(), m_opznav.Timeout)

                If Not r Then
                    ies.MsgAscoltatore.Messaggio("Superato il tempo massimo per il completamento dell'operazione", Msg.TipoMessaggio.Errore)
                    Exit Sub
                End If
            Catch ex As Exception
                ies.MsgAscoltatore.Messaggio(ex.Message, Msg.TipoMessaggio.Errore)
            End Try
        Else
            ' Scorre tutti gli elementi
            For index As Integer = 0 To m_fif.Count - 1
                m_fif(index).AggiornaSollecitazioni(m_dp, m_opznav, True, ies)
            Next
            For index As Integer = 0 To m_fcg.Count - 1
                m_fcg(index).AggiornaSollecitazioni(m_dp, m_opznav, True, ies)
            Next
        End If
    End Sub

    Private Function CheckedIperFondIndici() As Integer()
        ' With an empty data list the ListView is not consulted. An empty array is returned, never
        ' Nothing.
        If m_fif.Count > 0 Then
            Dim chklist1 As ListView.CheckedIndexCollection = c_lis_cpo.CheckedIndices
            ' With nothing checked the upper bound is -1, which yields an empty array, so callers
            ' can loop over Length without a special case.
            Dim indval(chklist1.Count - 1) As Integer

            For i As Integer = 0 To chklist1.Count - 1
                indval(i) = chklist1(i)
            Next

            Return indval
        End If

        Return New Integer() {}
    End Function

    Private Function CheckedCedoGranIndici() As Integer()
        If m_fcg.Count > 0 Then
            Dim chklist2 As ListView.CheckedIndexCollection = c_lis_ced.CheckedIndices
            Dim indval(chklist2.Count - 1) As Integer

            For i As Integer = 0 To chklist2.Count - 1
                indval(i) = chklist2(i)
            Next

            Return indval
        End If

        Return New Integer() {}
    End Function

    ''' <summary>
    ''' Elimina i files elencati da disco.
    ''' </summary>
    ''' <param name="fde">Elenco dei file da eliminare.</param>
    ''' <remarks></remarks>
    Private Sub FileElimina(ByVal fde As IList(Of String))
        Dim msge As New Text.StringBuilder

        For i As Integer = 0 To fde.Count - 1
            Try
                ' DeleteFile sends each file to the recycle bin and shows system dialogs only for
                ' errors. A failure on one file is collected, and the loop continues with the
                ' rest.
                FileIO.FileSystem.DeleteFile(fde(i), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.SendToRecycleBin)
            Catch ex As Exception
                If (msge.Length > 0) Then
                    msge.AppendLine()
                End If
                msge.Append(ex.Message)
            End Try
        Next

        ' All failures are reported together in one message after the loop.
        If msge.Length > 0 Then _
            MessageBox.Show("Impossibile eliminare alcuni file: " & msge.ToString, m_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Function FsMinIperFondCapPort(ByVal selind As IList(Of Integer)) As Nullable(Of Integer)
        Dim minval As Nullable(Of Integer) = Nothing
        Dim mindbl As Double = 0
        Dim i As Integer

        For i = 0 To m_fif.Count - 1
            ' A selind of Nothing means every file in the list is considered.
            If (selind Is Nothing OrElse selind.IndexOf(i) >= 0) Then
                If (m_fif(i).FsMinCapPor IsNot Nothing) Then
                    ' The Nothing test on minval comes first, so the first available value is
                    ' always taken whatever mindbl starts at. Without it, no positive factor could
                    ' ever replace the starting 0.
                    If (minval Is Nothing OrElse (m_fif(i).FsMinCapPor < mindbl)) Then
                        minval = i
                        mindbl = m_fif(i).FsMinCapPor
                    End If
                End If
            End If
        Next

        Return minval
    End Function

    Private Function FsMinCedoGranCedImm(ByVal selind As IList(Of Integer)) As Nullable(Of Integer)
        Dim minval As Nullable(Of Integer) = Nothing
        Dim mindbl As Double = 0
        Dim i As Integer

        For i = 0 To m_fcg.Count - 1
            If (selind Is Nothing OrElse selind.IndexOf(i) >= 0) Then
                If (m_fcg(i).CedMaxImm IsNot Nothing) Then
                    ' Smallest immediate settlement among the selection. The first available value
                    ' is always taken, and later ones replace it only when strictly smaller.
                    If (minval Is Nothing OrElse (m_fcg(i).CedMaxImm < mindbl)) Then
                        minval = i
                        mindbl = m_fcg(i).CedMaxImm
                    End If
                End If
            End If
        Next

        Return minval
    End Function

    Private Function FsMaxCedoGranCedImm(ByVal selind As IList(Of Integer)) As Nullable(Of Integer)
        Dim minval As Nullable(Of Integer) = Nothing
        Dim mindbl As Double = 0
        Dim i As Integer

        For i = 0 To m_fcg.Count - 1
            If (selind Is Nothing OrElse selind.IndexOf(i) >= 0) Then
                If (m_fcg(i).CedMaxImm IsNot Nothing) Then
                    ' The first available settlement is taken unconditionally. Later ones replace
                    ' it only when strictly larger, so ties keep the earlier file.
                    If (minval Is Nothing OrElse (m_fcg(i).CedMaxImm > mindbl)) Then
                        minval = i
                        mindbl = m_fcg(i).CedMaxImm
                    End If
                End If
            End If
        Next

        Return minval
    End Function

#End Region

#Region "Gestione eventi dei comandi nel controllo"

    Private Sub c_tab0_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles c_tab0.SelectedIndexChanged
        ' m_eventoff guards against re-entry. Code that changes the lists sets it first, so the
        ' events it triggers return here.
        If (m_eventoff) Then Exit Sub

        m_eventoff = True
        CtrAggiornaAttivazioneTasti()
        m_eventoff = False
    End Sub

    Private Sub c_ele_svu_Click(sender As Object, e As System.EventArgs) Handles c_ele_svu.Click
        If (m_eventoff) Then Exit Sub

        ' The data lists are emptied first. CtrAggiorna then finds no entries, so no old checks
        ' are restored.
        m_fif.Clear()
        m_fcg.Clear()

        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivazioneTasti()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    Private Sub c_ele_agg_Click(sender As Object, e As EventArgs) Handles c_ele_agg.Click
        '
        ' Import del nuovo file
        If (m_eventoff) Then Exit Sub

        ' Without arguments this opens the import form. The overload with a folder runs a search
        ' inside the progress dialog instead.
        Dim cnf As Integer = CtrAggiungiFile()

        If (cnf > 0) Then
            ' On Yes, the close handler of the recalculation dialog redraws the list and signals
            ' the change. On No, both are done here directly.
            Dim msgres As Windows.Forms.DialogResult = MessageBox.Show(String.Format("Sono stati aggiunti {0} nuovi file. Aggiornare i dati?", cnf), m_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If msgres = Windows.Forms.DialogResult.Yes Then
                CtrAggiornaDati(FrmMsgEsecuzioneBgt.OpzioniChiusura.AuMENonChiudere)
            Else
                m_eventoff = True
                CtrAggiorna()
                CtrAggiornaAttivazioneTasti()
                m_eventoff = False

                SegnalaDatoCambiato()
            End If
        Else
            MessageBox.Show("Non sono stati aggiunti nuovi file.", m_dp.TitoloProg, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub c_ele_agd_Click(sender As Object, e As EventArgs) Handles c_ele_agd.Click

        If (m_eventoff) Then Exit Sub
        CtrAggiornaDati(FrmMsgEsecuzioneBgt.OpzioniChiusura.AuMENonChiudere)
    End Sub

    Private Sub c_ele_ags_Click(sender As Object, e As EventArgs) Handles c_ele_ags.Click
        If (m_eventoff) Then Exit Sub
        CtrAggiornaSollecitazioni()
    End Sub

    Private Sub c_ele_rel_Click(sender As Object, e As EventArgs) Handles c_ele_rel.Click
        If (m_eventoff) Then Exit Sub
        CtrCreaRelazione()
    End Sub

    Private Sub c_lis_cpo_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles c_lis_cpo.ItemChecked
        If (m_eventoff) Then Exit Sub

        m_eventoff = True
        CtrAggiornaAttivazioneTasti()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    Private Sub c_lis_ced_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles c_lis_ced.ItemChecked
        If (m_eventoff) Then Exit Sub

        m_eventoff = True
        CtrAggiornaAttivazioneTasti()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    Private Sub c_fil_seltut_Click(sender As Object, e As System.EventArgs) Handles c_fil_seltut.Click
        If (m_eventoff) Then Exit Sub
        ' Events stay off while every item is checked, so ItemChecked does not refresh the buttons
        ' and signal once per item. The buttons are updated and the change signalled once, at the
        ' end.
        m_eventoff = True

        If (c_tab0.SelectedTab Is c_tab0_cpo) Then
            c_lis_cpo.BeginUpdate()
            For i As Integer = 0 To c_lis_cpo.Items.Count - 1
                c_lis_cpo.Items(i).Checked = True
            Next
            c_lis_cpo.EndUpdate()
        ElseIf (c_tab0.SelectedTab Is c_tab0_ced) Then
            c_lis_ced.BeginUpdate()
            For i As Integer = 0 To c_lis_ced.Items.Count - 1
                c_lis_ced.Items(i).Checked = True
            Next
            c_lis_ced.EndUpdate()
        End If

        CtrAggiornaAttivazioneTasti()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub


    Private Sub c_fil_selnul_Click(sender As Object, e As System.EventArgs) Handles c_fil_selnul.Click
        If (m_eventoff) Then Exit Sub
        ' Unchecking works like select all: events off for the whole loop, then one refresh and
        ' one signal.
        m_eventoff = True

        If (c_tab0.SelectedTab Is c_tab0_cpo) Then
            c_lis_cpo.BeginUpdate()
            For i As Integer = 0 To c_lis_cpo.Items.Count - 1
                c_lis_cpo.Items(i).Checked = False
            Next
            c_lis_cpo.EndUpdate()
        ElseIf (c_tab0.SelectedTab Is c_tab0_ced) Then
            c_lis_ced.BeginUpdate()
            For i As Integer = 0 To c_lis_ced.Items.Count - 1
                c_lis_ced.Items(i).Checked = False
            Next
            c_lis_ced.EndUpdate()
        End If

        CtrAggiornaAttivazioneTasti()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    Private Sub c_fil_rim_Click(sender As Object, e As System.EventArgs) Handles c_fil_rim.Click
        If (m_eventoff) Then Exit Sub

        '
        ' Rimozione degli elementi IperFond
        Dim il_iperfond() As Integer = CheckedIperFondIndici()

        For i As Integer = 0 To il_iperfond.Length - 1
            ' Checked indices arrive in ascending order, and every earlier RemoveAt shifts later
            ' entries down by one, so the i-th index is reduced by i. Example: checked 1, 3 and 4
            ' become RemoveAt(1), RemoveAt(2), RemoveAt(2). Removing in any other order would drop
            ' the wrong entries.
            Dim indice As Integer = il_iperfond(i) - i

            m_fif.RemoveAt(indice)
        Next
        '
        ' Rimozione degli elementi CedoGran
        Dim il_cedogran() As Integer = CheckedCedoGranIndici()

        For i As Integer = 0 To il_cedogran.Length - 1
            ' Same ascending offset for the settlement list. Its indices are counted on their own,
            ' independently of the bearing capacity list.
            Dim indice As Integer = il_cedogran(i) - i

            m_fcg.RemoveAt(indice)
        Next
        '
        ' Aggiornamento della grafica
        m_eventoff = True
        c_lis_cpo.Items.Clear()
        c_lis_ced.Items.Clear()
        CtrAggiorna()
        CtrAggiornaAttivazioneTasti()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    Private Sub c_fil_eli_Click(sender As Object, e As System.EventArgs) Handles c_fil_eli.Click
        If (m_eventoff) Then Exit Sub

        Dim l_fileel As New List(Of String)

        '
        ' Elenco degli elementi IperFond
        Dim il_iperfond() As Integer = CheckedIperFondIndici()

        For i As Integer = 0 To il_iperfond.Length - 1
            l_fileel.Add(m_fif(il_iperfond(i)).NomeFile)
        Next
        '
        ' Elenco degli elementi CedoGran
        Dim il_cedogran() As Integer = CheckedCedoGranIndici()

        For i As Integer = 0 To il_cedogran.Length - 1
            l_fileel.Add(m_fcg(il_cedogran(i)).NomeFile)
        Next

        ' Confirmation is asked only when something is checked. Entries leave the lists before the
        ' disk deletion, so they are gone from the panel even if deleting some files fails.
        If (l_fileel.Count > 0 AndAlso MessageBox.Show("I file saranno eliminati in modo permanente." + Environment.NewLine + "Continuare?", m_dp.TitoloProg, MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Yes) Then
            '
            ' Rimozione degli elementi dagli elenchi
            For i As Integer = 0 To il_iperfond.Length - 1
                ' Same offset as in the remove command: checked 0 and 2 become RemoveAt(0) then
                ' RemoveAt(1). The names were copied into l_fileel first, so this shift does not
                ' change which files FileElimina receives.
                m_fif.RemoveAt(il_iperfond(i) - i)
            Next
            For i As Integer = 0 To il_cedogran.Length - 1
                m_fcg.RemoveAt(il_cedogran(i) - i)
            Next

            FileElimina(l_fileel)

            '
            ' Aggiornamento della grafica
            m_eventoff = True
            c_lis_cpo.Items.Clear()
            c_lis_ced.Items.Clear()
            CtrAggiorna()
            CtrAggiornaAttivazioneTasti()
            m_eventoff = False

            SegnalaDatoCambiato()
        End If
    End Sub

#End Region

#Region "Chiusura routine personalizzate"

    ''' <summary>
    ''' Chiusura dei dati
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FrmMsgEsecuzioneBgt_Close_AggiornaDati(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
        Dim f As FrmMsgEsecuzioneBgt = TryCast(sender, FrmMsgEsecuzioneBgt)

        If f IsNot Nothing Then
            ' The handler removes itself, so the closed form keeps no reference to this control.
            ' Each command creates its own form and attaches its handler once.
            RemoveHandler f.FormClosed, AddressOf FrmMsgEsecuzioneBgt_Close_AggiornaDati
        End If

        ' Aggiornamento della grafica
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivazioneTasti()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

    ''' <summary>
    ''' Chiusura dell'aggiunta dei dati.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmMsgEsecuzioneBgt_Close_AggiungiFile(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        Dim f As FrmMsgEsecuzioneBgt = TryCast(sender, FrmMsgEsecuzioneBgt)

        If f IsNot Nothing Then
            RemoveHandler f.FormClosed, AddressOf FrmMsgEsecuzioneBgt_Close_AggiungiFile
        End If

        '
        ' Ricerca degli elementi da aggiungere
        Dim ifl As New List(Of String)
        Dim cgl As New List(Of String)

        For i As Integer = 0 To m_tmp_ef.Count - 1
            If (m_tmp_ef(i).TipoFile = Est.TipoFileSalvataggio.DorriLin) Then
                ifl.Add(m_tmp_ef(i).NomeFile)
            ElseIf (m_tmp_ef(i).TipoFile = Est.TipoFileSalvataggio.ISCedoGran) Then
                cgl.Add(m_tmp_ef(i).NomeFile)
            End If
        Next
        ' Released once the results are split by type, so it holds data only between a search and
        ' its close handler. Entries of any other type are ignored.
        m_tmp_ef = Nothing
        '
        ' Carica i nuovi files
        Dim fn_iperfond As Integer = 0

        If ifl.Count > 0 Then fn_iperfond = CtrAggiungiFileIperFond(ifl)

        Dim fn_cedogran As Integer = 0

        If cgl.Count > 0 Then fn_cedogran = CtrAggiungiFileCedoGran(cgl)

        ' The recalculation dialog opens, with the SoloME closing option, only when something new
        ' was added. Otherwise the list is not redrawn.
        If (fn_iperfond + fn_cedogran) > 0 Then CtrAggiornaDati(FrmMsgEsecuzioneBgt.OpzioniChiusura.SoloME)
    End Sub

    ''' <summary>
    ''' Chiusura della creazione delle relazioni
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmMsgEsecuzioneBgt_Close_CreaRelazione(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
        Dim f As FrmMsgEsecuzioneBgt = TryCast(sender, FrmMsgEsecuzioneBgt)

        If f IsNot Nothing Then
            RemoveHandler f.FormClosed, AddressOf FrmMsgEsecuzioneBgt_Close_CreaRelazione
        End If

        '
        ' Per sicurezza controllo che la variabile sia stata
        ' istanziata, ma dovrebbe sempre esserlo.
        If (m_tmp_rel Is Nothing) Then
            m_tmp_ind_if = Nothing
            m_tmp_ind_cg = Nothing

            Exit Sub
        End If

        '
        ' Import dell'oggetto temporaneo in salvataggio su file
        Dim fi As String = String.Empty

        ' If the save dialog is cancelled, m_tmp_rel and the saved indices are kept and the list
        ' is not redrawn. The next report run replaces them.
        Dim msge As Boolean = EstDatiProgramma.ImpostaSalvaRelazione(c_sfd, m_dp.CartellaFile, fi)
        If (Not msge) Then
            Exit Sub
        End If

        EstDatiProgramma.EseguiSalvaRelazione(c_sfd, m_dp.Release, m_tmp_rel)

        '
        ' Azzera di nuovo la variabile.
        m_tmp_rel = Nothing
        m_tmp_ind_if = Nothing
        m_tmp_ind_cg = Nothing

        '
        ' Aggiornamento della grafica
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivazioneTasti()
        m_eventoff = False
    End Sub

    ''' <summary>
    ''' Chiusura dell'aggiornamento delle sollecitazioni
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FrmMsgEsecuzioneBgt_Close_AggiornaSollecitazioni(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
        Dim f As FrmMsgEsecuzioneBgt = TryCast(sender, FrmMsgEsecuzioneBgt)

        If f IsNot Nothing Then
            RemoveHandler f.FormClosed, AddressOf FrmMsgEsecuzioneBgt_Close_AggiornaSollecitazioni
        End If

        '
        ' Aggiornamento della grafica
        m_eventoff = True
        CtrAggiorna()
        CtrAggiornaAttivazioneTasti()
        m_eventoff = False

        SegnalaDatoCambiato()
    End Sub

#End Region

End Class
