Imports System.Xml

Namespace ProGeo


    ''' <summary>
    ''' Classe del database per portali e pali.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class DBPortaPal
        Implements ICloneable

        ''' <summary>
        ''' The same name is given to both the save and the open calls of this class.
        ''' </summary>
        Private Const s_nome As String = "IS_PortaPalo"

        ''' <summary>Modello principale</summary>
        Private m_mod As ModPortaPal
        ''' <summary>Dati aggiuntivi al modello</summary>
        Private m_du As DatiPortaPal


        ''' <summary>Costruttore.</summary>
        Public Sub New()
            ' Both parts are always created, so a new database never holds Nothing.
            m_mod = New ModPortaPal
            m_du = New DatiPortaPal
        End Sub

        ''' <summary>Costruttore.</summary>
        ''' <param name="m">Modello principale</param>
        Public Sub New(ByVal m As ModPortaPal)
            Me.New(m, New DatiPortaPal)
        End Sub

        ''' <summary>Costruttore.</summary>
        ''' <param name="m">Modello principale</param>
        ''' <param name="du">Dati aggiuntivi al modello</param>
        Public Sub New(ByVal m As ModPortaPal, ByVal du As DatiPortaPal)
            m_mod = m
            m_du = du
        End Sub

        ''' <summary>Costruttore di copia.</summary>
        ''' <param name="db">Oggetto da copiare</param>
        Public Sub New(ByVal db As DBPortaPal)
            ' A Nothing argument throws here. The model is cloned through ICloneable and the extra
            ' data through its typed Clone.
            m_mod = CType(db.m_mod.Clone, ModPortaPal)
            m_du = db.m_du.Clone
        End Sub


        ''' <summary>Modello principale.</summary>
        Public Property Modello() As ModPortaPal
            Get
                Return m_mod
            End Get
            Set(ByVal value As ModPortaPal)
                m_mod = value
            End Set
        End Property

        ''' <summary>Dati aggiuntivi al modello.</summary>
        Public Property Dati() As DatiPortaPal
            Get
                Return m_du
            End Get
            Set(ByVal value As DatiPortaPal)
                m_du = value
            End Set
        End Property


        ''' <summary>
        ''' Salva il database su file, in formato XML.
        ''' </summary>
        ''' <param name="fn">Nome del file.</param>
        ''' <param name="dp">Oggetto "contenitore", le cui proprietà possono essere utili
        ''' per la scrittura del file.</param>
        ''' <remarks>
        ''' Il parametro <paramref name="dp"/> può anche essere AMBIENTE, se il progetto
        ''' non è ancora stato creato.
        ''' </remarks>
        Public Sub SalvaFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
            ' dp is dereferenced here, so unlike ApriFile it cannot be Nothing.
            ModelSalvaXML(m_mod, fn, s_nome, dp.Release, Nothing, m_du)
        End Sub

        ''' <summary>
        ''' Salva il database nel formato desiderato (da specificare nelle
        ''' estensioni dei nomi file fornite).
        ''' </summary>
        ''' <param name="dp">Struttura dati "globale" con le informazioni relative
        ''' al progetto.</param>
        ''' <param name="sc">Scala della carpenteria.</param>
        ''' <param name="inif">Estensione che contraddistingue il file di input.</param>
        ''' <param name="estf">Estensione che contraddistingue il file di output.</param>
        Public Sub SalvaTutto(ByVal dp As EstDatiProgramma, ByVal sc As String, _
                              ByVal inif As String, ByVal estf As String)
            Dim dir As String = "", nfin As String = "", nfcar As String = "", nfmod As String = ""


            'Aggiorna il modello prima di salvarlo.
            m_mod.Calcola()

            Dim kpro As String

            ' The "pal_" prefix plus the stored description-file name forms the base for every
            ' generated file name.
            kpro = "pal_" & m_du.OriDwDescFile

            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            '                       SALVA IL TUTTO
            '++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

            'Informazioni addizionali per i file da salvare, in modo da essiere
            'riconvertite più avanti, dalla funzione di apertura di "Esplora Progetto"
            Dim rp_agg As AppSalvaFile.InfoEsploraProgetto

            'Salva il database in formato XML.
            'Questa prassi assomiglia moltissimo alla chiamata della funzione
            'estesa "SalvaFile", che memorizza il database. Bisogna distinguere,
            'però, una volta per tutte, i nomi dei file da generare, da quelli del file
            'di database, che adesso ci necessitano.
            dp.NomiFileSalvaTutto(kpro, inif, estf, "rtf", Nothing, False, "", _
                                  dir, nfmod, nfin, nfcar)

            rp_agg = New AppSalvaFile.InfoEsploraProgetto
            rp_agg.DirLavoro = dir
            rp_agg.NomeFileRelazione = nfin
            rp_agg.NomeFileDisegno = nfcar
            ' TuttoVerificato runs Calcola again and can return False without any result failing,
            ' for example when no case was studied.
            rp_agg.Verificato = Me.TuttoVerificato

            'Aggiorna anche il nome del file principale. Per l'esportazione, i nomi
            'vengono modificati, in modo che il file principale possa essere
            'rinominato con un nome a piacere. Infine, non è ammesso esportare nella
            'stessa directory di lavoro, pertanto ad ogni nuovo nome generato viene aggiunto
            'il nome della scala.
            dp.NomiFileSalvaTutto(kpro, inif, estf, "rtf", Nothing, True, sc, _
                              dir, nfmod, nfin, nfcar)


            '----------------------------
            '    RELAZIONE generale
            '----------------------------

            'Non occorre richiedere il file PrineraWin in quanto non occorrono
            'i dati relativi.
            Dim rp As Model.IndicazioniRelazione
            rp = New Model.IndicazioniRelazione
            rp.UMConvenzioni = dp.UnitaMisura
            Dim r2 As RelRelazione
            r2 = m_mod.CreaRelazione(rp)
            RelGeneraRtf(r2, nfin, False)


            'Modello (_mod). Al modello sono agganciate le informazioni
            'aggiuntive per il salvataggio, che comprendono i nomi dei file
            'salvati con questo comando.
            ModelSalvaXML(m_mod, nfmod, s_nome, dp.Release, rp_agg, m_du)


            '--------------------------------
            '    RELAZIONE di Calcolo ed elenco superfici sagomate
            '--------------------------------

            Dim nft As String
            ' The last three characters are replaced. For example, "rel.rtf" becomes "rel.txt". A
            ' name shorter than three characters makes Substring throw.
            nft = nfin.Substring(0, nfin.Length - 3) & "txt"

            ' The same report options are reused; the second argument asks for the calculation
            ' report written as plain text.
            r2 = m_mod.CreaRelazione(rp, True)
            Call RelGeneraTxt(r2, nft, False)

        End Sub

        ''' <summary>
        ''' Verifica se tutto è verificato. E' necessario aver già eseguito
        ''' il comando "Calcolo" oppure "CalcoloSuTutti" per assicurarsi che i dati
        ''' siano aggiornati.
        ''' </summary>
        ''' <returns>Restituisce un valore logico</returns>
        Public Function TuttoVerificato() As Boolean
            'Nessun caso studiato, nessuna verifica positiva
            If m_mod.Dati.CasNumeroTipoVerifica(ModPortaPal.ModTipoVerifica.Nessuna) = m_mod.Dati.CasNumero Then Return False

            'Ricalcola le verifiche
            If Not m_mod.Calcola Then Return False

            ' Both the capacity and the admissible-settlement checks must pass for every case.
            If Not m_mod.Risultati.VerCapPorTutteSuperate Then Return False
            If Not m_mod.Risultati.VerCedAmmTutteSuperate Then Return False

            Return True
        End Function

        ''' <summary>
        ''' Apre il database da file, in formato XML.
        ''' </summary>
        ''' <param name="fn">Nome del file.</param>
        ''' <param name="dp">Oggetto "contenitore", le cui proprietà possono essere utili
        ''' per la lettura del file.</param>
        ''' <remarks>
        ''' In genere è utilizzato <paramref name="dp"/> = Nothing se il file è da aprire
        ''' non in un progetto, quando si utilizza 'esplora progetti' e i file vengono inseriti
        ''' nell'archivio.
        ''' </remarks>
        Public Sub ApriFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
            Dim s_rel As String = ""

            ' With dp Nothing the file is opened with an empty release string.
            If dp IsNot Nothing Then s_rel = dp.Release

            ' On failure only the extra data is replaced with a fresh instance. m_mod is left as
            ' ModelApriXML left it.
            If Not ModelApriXML(m_mod, fn, s_nome, s_rel, m_du) Then m_du = New DatiPortaPal
        End Sub


        ''' <summary>
        ''' Importa il progetto, a partire da un nodo delle sottostrutture, in un
        ''' file PRINERA
        ''' </summary>
        ''' <param name="nnod">Nume del nodo</param>
        ''' <param name="imps">Se impostare o meno la prova SPT predefinita dell'utente. Se impostato
        ''' a false, viene utilizzato il valore attuale del database.</param>
        ''' <param name="imst">Analogo di <paramref name="imps"/> ma per la stratigrafia.</param>
        ''' <param name="pplun">Se proporre o meno la lunghezza di infissione. Se impostato a false,
        ''' viene utilizzato il valore attuale del database.</param>
        ''' <param name="immc">Se importare o meno i metodi di calcolo. Se impostato a false,
        ''' viene utilizzato il valore attuale del database.</param>
        ''' <param name="dp">Dati globali del programma.</param>
        ''' <param name="eer">Ascoltatore di errori</param>
        ''' <returns>Restituisce un valore logico</returns>
        Public Function ImportaDaPrineraNodo(ByVal nnod As Integer, _
                                            ByVal imps As Boolean, _
                                            ByVal imst As Boolean, _
                                            ByVal immc As Boolean, _
                                            ByVal pplun As Boolean, _
                                            ByVal dp As EstDatiProgramma, _
                                            ByVal eer As IErrAscoltatore) _
                                            As Boolean


            ' Origin and node name are stored before anything is read, so they remain even when
            ' the import fails further down. ImportaDaPrineraSollecitazioni relies on this origin
            ' to allow later updates.
            m_du.Origine = DatiPortaPal.OrigineDati.NodoPrinera
            m_du.OriDWNodoNome = nnod

            ' The description is set before the geometry is read and is kept even if the import
            ' then fails.
            m_mod.Descrizione = MideVan.EstPLeggi3D.AltelinDescrizioneNodo(nnod)

            'Nessun controllo.
            m_mod.Dati.ControllaOgniDatoInserito = False

            'Geometria
            If Not ImportaDaPrineraNodoGeometria(nnod, dp, eer) Then

                m_mod.Dati.ControllaOgniDatoInserito = True

                Return False
            End If

            'Sollecitazioni
            If Not ImportaDaPrineraNodoSollecitazioni(nnod, dp, eer) Then

                m_mod.Dati.ControllaOgniDatoInserito = True

                Return False
            End If

            'Prova SPT.
            Dim ctp_ut As CtlProvaSpt = Nothing
            If imps Then
                ctp_ut = dp.CtlProvaSptPredefinitaLocale
            End If

            'Stratigrafia
            Dim ctst_ut As CtlStratigrafia = Nothing
            If imst Then
                ctst_ut = dp.CtlStratigrafiaPredefinitaLocale
            End If

            'Copia i dati di prova SPT, stratigrafia ed eventuali falde.
            m_mod.Dati.SptNumero = 0
            If ctp_ut IsNot Nothing Then
                m_mod.Dati.SptCopiaDatiCtl(New CtlProvaSpt() {ctp_ut})
            End If

            If ctst_ut IsNot Nothing Then
                'Copia i dati della stratigrafia ed eventuali falde
                m_mod.Dati.StrCopiaDatiCtl(ctst_ut)

                'Controlla che la stratigrafia importata sia valida in relazione alla
                'geometria
                If m_mod.Dati.StrNumero > 0 Then
                    ' The last layer is only ever deepened here, never shortened. It must reach
                    ' 300 below the pile tip. For example, with PalP0.y = 0 and PalLunghezza =
                    ' 1200, a bottom at -1000 is moved to -1500, while a bottom already at -2000
                    ' is left alone.
                    If m_mod.Dati.StrZ1(m_mod.Dati.StrNumero - 1) > m_mod.Dati.PalP0.y - m_mod.Dati.PalLunghezza Then
                        m_mod.Dati.StrZ1(m_mod.Dati.StrNumero - 1) = m_mod.Dati.PalP0.y - m_mod.Dati.PalLunghezza - 300.0
                    End If
                End If

            Else
                'La stratigrafia viene composta una sola espansione con
                'le caratteristiche predefinite.
                m_mod.Dati.FalSvuota()
                m_mod.Dati.StrSvuota()

                m_mod.Dati.StrAggiungi()
                m_mod.Dati.StrZ0(0) = m_mod.Dati.PalP0.y
                m_mod.Dati.StrZ1(0) = m_mod.Dati.PalP0.y - m_mod.Dati.PalLunghezza - 300.0
                m_mod.Dati.StrTipo(0) = Geo.TipoTerreno.Terreno
                m_mod.Dati.StrClasseTerreno(0) = GeoClasseTerreno.ClasseSabbiaMedia
                m_mod.Dati.StrCoe(0) = 0.0
                m_mod.Dati.StrFi(0) = 30.0
                m_mod.Dati.StrSu(0) = 0.2
                m_mod.Dati.StrQu(0) = 100.0
                m_mod.Dati.StrGd(0) = 0.00185 'Tra 17.5 e 18 kN/mc
                m_mod.Dati.StrGt(0) = 0.00215 'Tra 20 e 22 kN/mc
                m_mod.Dati.StrNome(0) = "Sabbia"
            End If


            'Metodi di calcolo.
            If immc AndAlso Not AssegnaDaPrineraVerificheCasi(eer) Then

                m_mod.Dati.ControllaOgniDatoInserito = True

                Return False
            End If


            If pplun Then
                'Poni attenzione che la stratigrafia dovrebbe essere spessa un "tot" di metri!
                If m_mod.Dati.StrNumero > 0 Then
                    ' ProponiLunghezza below is given 2 × PalLunghezza as its second argument, so
                    ' the last layer is first made to reach that depth plus 300. For example, with
                    ' PalP0.y = 0 and PalLunghezza = 1000, the bottom goes to at least -2300.
                    If m_mod.Dati.StrZ1(m_mod.Dati.StrNumero - 1) > m_mod.Dati.PalP0.y - 2.0 * m_mod.Dati.PalLunghezza - 300.0 Then
                        m_mod.Dati.StrZ1(m_mod.Dati.StrNumero - 1) = m_mod.Dati.PalP0.y - 2.0 * m_mod.Dati.PalLunghezza - 300.0
                    End If
                End If

                'Propone la lunghezza di infissione
                'Se la stratigrafia è limitata e non infinita rispetto alla lunghezza di infissione, non
                'funziona! Si potrebbe rendere infinita la stratigrafia e poi effettuare la proponi.
                If Not m_mod.ProponiLunghezza(100.0, _
                                              2.0 * m_mod.Dati.PalLunghezza, _
                                              5.0) Then

                    eer.Errore("Impossibile calcolare lunghezza di infissione", Err.LivelloErrore.Critico)

                    m_mod.Dati.ControllaOgniDatoInserito = True

                    Return False
                End If

                'Dopo aver proposto la lunghezza di infissione, il problema della limitatezza della
                'stratigrafia potrebbe ancora esistere. In tale caso è possibile che appaia un solo
                'cedimento, con parecchi errori ed avvisi, dovuti al fatto che l'infissione fuoriesce
                'dalla stratigrafia esistente.
                If m_mod.Dati.StrNumero > 0 Then
                    ' After the proposal PalLunghezza holds the new length. If the tip now falls
                    ' at or below the top of the last layer, that layer's bottom is reset to the
                    ' new tip minus 300. This can raise it again from the deeper value set above.
                    If m_mod.Dati.StrZ0(m_mod.Dati.StrNumero - 1) >= m_mod.Dati.PalP0.y - m_mod.Dati.PalLunghezza Then
                        m_mod.Dati.StrZ1(m_mod.Dati.StrNumero - 1) = m_mod.Dati.PalP0.y - m_mod.Dati.PalLunghezza - 300.0
                    End If
                End If
            End If


            m_mod.Dati.ControllaOgniDatoInserito = True

            Return True
        End Function


        ''' <summary>
        ''' Aggiorna le sollecitazioni a partire dai dati delle sollecitazioni importati precedentemente
        ''' </summary>
        ''' <param name="dp">Dati globali del programma.</param>
        ''' <param name="eer">Ascoltatore di errori</param>
        ''' <returns>Restituisce un valore logico</returns>
        Public Function ImportaDaPrineraSollecitazioni(ByVal dp As EstDatiProgramma, _
                                                      ByVal eer As IErrAscoltatore) _
                                                      As Boolean

            'Geometria importata precedentemente?
            If Me.m_du.Origine <> DatiPortaPal.OrigineDati.NodoPrinera Then
                eer.Errore("Occorre importare i dati completi almeno una volta, prima di poter aggiornare le sollecitazioni.", Err.LivelloErrore.Critico)
                Return False
            End If

            'Nessun controllo.
            m_mod.Dati.ControllaOgniDatoInserito = False

            'Sollecitazioni
            If Not ImportaDaPrineraNodoSollecitazioni(m_du.OriDWNodoNome, dp, eer) Then
                m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            'Metodi di calcolo.
            If Not AssegnaDaPrineraVerificheCasi(eer) Then
                m_mod.Dati.ControllaOgniDatoInserito = True
                Return False
            End If

            m_mod.Dati.ControllaOgniDatoInserito = True

            Return True
        End Function


        ''' <summary>
        ''' Importa la geometria da un nodo di Prinera (data la sua "ragione sociale")
        ''' </summary>
        ''' <param name="nnod">Nume del nodo</param>
        ''' <returns>Restituisce un valore logico</returns>
        Private Function ImportaDaPrineraNodoGeometria(ByVal nnod As Integer, _
                                                      ByVal dp As EstDatiProgramma, _
                                                      ByVal eer As IErrAscoltatore) _
                                                      As Boolean
            Dim ierr As Integer = 0
            Dim strDW As p_leggi3D.LegStr
            Dim p0Z As Double = m_mod.Dati.PalP0.y
            Dim diam As Double = m_mod.Dati.PalDiametro
            Dim L As Double = m_mod.Dati.PalLunghezza
            Dim i_nod As Integer

            'Verifica il nome del nodo
            If nnod < 0 Then
                eer.Errore("Il nome del nodo non è valido.", Err.LivelloErrore.Critico)
                Return False
            End If

            'Legge la geometria da file di Prinera (Automappa3D)
            strDW = New p_leggi3D.LegStr
            strDW.legstr(dp.DirLavoro, "struttur.str", ierr, 1, 0)
            ' For legstr a zero ierr signals failure; any non-zero value is taken as success. The
            ' same convention holds for LegVin and legcas.
            If ierr = 0 Then
                eer.Errore("Impossibile leggere il file struttura di PrineraWin.", Err.LivelloErrore.Critico)
                Return False
            End If

            'Cerca del nodo
            i_nod = MideVan.EstPLeggi3D.AltelinCercaNodoDaNome(nnod, strDW)
            ' A negative index means no node carries that name.
            If i_nod < 0 Then
                eer.Errore("Nessun nodo ha il nome specificato.", Err.LivelloErrore.Critico)
                Return False
            End If


            'Legge il file vincoli
            Dim vnDW As p_leggi3D.LegVin

            vnDW = New p_leggi3D.LegVin
            vnDW.LeggiVincoli(dp.DirLavoro, ierr)
            If ierr = 0 Then
                eer.Errore("Impossibile leggere il file vincoli di PrineraWin.", Err.LivelloErrore.Critico)
                Return False
            End If

            'Nodo vincolato?
            If vnDW.tipvin(strDW.m3d_vinnod(i_nod)) = "L"c Then
                eer.Errore("Il nodo selezionato non è vincolato.", Err.LivelloErrore.Critico)
                Return False
            End If

            ' Only the head elevation comes from the node; the horizontal coordinate is always 0.
            p0Z = strDW.m3d_z(strDW.m3d_punnod(i_nod))


            'PALO in c.a.?
            If vnDW.tipvin(strDW.m3d_vinnod(i_nod)) = "A"c Then
                diam = vnDW.datvin(strDW.m3d_vinnod(i_nod), 0)
                L = vnDW.datvin(strDW.m3d_vinnod(i_nod), 1)
            End If

            m_mod.Dati.PalP0 = New G2dPunto(0#, p0Z)
            m_mod.Dati.PalDiametro = diam
            m_mod.Dati.PalLunghezza = L

            ' Execution type follows the diameter. Below 25 it is PaliPiccoli, from 25 up to 60 it
            ' is ContinuaCFA_g, and from 60 it is ContinuaCFA. For example, a diameter of 40 gives
            ' ContinuaCFA_g.
            If diam < 25.0 Then
                m_mod.Dati.PalTipologia = Geo.ModEsecPalo.Trivellato
            ElseIf diam < 60.0 Then
                m_mod.Dati.PalTipologia = Geo.ModEsecPalo.ElicaContinua
            Else
                m_mod.Dati.PalTipologia = Geo.ModEsecPalo.ElicaContinua
            End If
            ' Inclination is always reset to vertical on import.
            m_mod.Dati.PalInclinazione = 0.0

            Return True
        End Function

        ''' <summary>
        ''' Importa le sollecitazioni da un nodo di Prinera.
        ''' </summary>
        ''' <param name="nnod">Nome del nodo</param>
        ''' <returns>Restituisce un valore logico</returns>
        Private Function ImportaDaPrineraNodoSollecitazioni(ByVal nnod As Integer, _
                                                      ByVal dp As EstDatiProgramma, _
                                                      ByVal eer As IErrAscoltatore) _
                                                      As Boolean
            Dim ierr As Integer = 0

            Dim it As Integer

            'VARIABILI per l'importazione da DOLMENWIN
            Dim casDW As p_leggi3D.LegCas
            Dim rea As p_leggi3D.LegRea
            Dim sest6() As SdcSestettoSol
            Dim desc_cas As String
            Dim lst_cas() As Integer
            Dim approc_geo As Integer

            'Verifica il nome del nodo
            If nnod < 0 Then
                eer.Errore("Il nome del nodo non è valido.", Err.LivelloErrore.Critico)
                Return False
            End If


            'Legge il file dei casi
            m_mod.Dati.CasNumero = 0

            casDW = New p_leggi3D.LegCas
            casDW.legcas(dp.DirLavoro, "", ierr)
            If ierr = 0 Then
                eer.Errore("Impossibile leggere il file casi di PrineraWin.", Err.LivelloErrore.Critico)
                Return False
            End If

            'Approccio
            approc_geo = 0
            lst_cas = Nothing
            ' An explicit approach 1 or 2 in the file is used as is. Otherwise approach 2 is
            ' assumed, switching to 1 only if at least one "slu_geo" case exists.
            Select Case casDW.approccio_cas
                Case 1, 2
                    approc_geo = casDW.approccio_cas
                Case Else
                    approc_geo = 2
                    lst_cas = MideVan.EstPLeggi3D.AltelinListaCasiDaTipo("slu_geo", casDW)
                    If lst_cas IsNot Nothing AndAlso lst_cas.Length > 0 Then
                        approc_geo = 1
                    End If
            End Select


            'Combinazioni SLU
            lst_cas = MideVan.EstPLeggi3D.AltelinListaCasiDaTipo(New String() {"slu", "slu_fon"}, casDW)
            If lst_cas Is Nothing OrElse lst_cas.Length <= 0 Then
                eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU o SLU FON).", Err.LivelloErrore.Critico)
                Return False
            End If

            ' Cases are appended in a fixed order. First come SLU/SLU FON, each seismic one
            ' followed by its Comb.2 copy in approach 1. Then come SLU GEO (approach 1 only),
            ' quasi-permanent and SLD. Each group must be non-empty or the whole import fails.
            For it = 0 To lst_cas.Length - 1
                m_mod.Dati.CasAggiungi()

                'Imposta l'approccio
                If MideVan.EstPLeggi3D.AltelinCasoSismico(lst_cas(it), casDW) Then
                    If approc_geo = 1 Then
                        ' The new case is always the last one, hence CasNumero - 1. The Boolean
                        ' passes the seismic flag of the source combination.
                        m_mod.Dati.CasImpostaNTC08Approccio1Comb1(m_mod.Dati.CasNumero - 1, True)
                    Else
                        m_mod.Dati.CasImpostaNTC18Approccio2(m_mod.Dati.CasNumero - 1, True)
                    End If
                Else
                    If approc_geo = 1 Then
                        m_mod.Dati.CasImpostaNTC08Approccio1Comb1(m_mod.Dati.CasNumero - 1, False)
                    Else
                        m_mod.Dati.CasImpostaNTC18Approccio2(m_mod.Dati.CasNumero - 1, False)
                    End If
                End If

                'Nome originale del caso
                desc_cas = casDW.descas_cas(lst_cas(it)).Trim
                ' An empty description leaves the name given by CasAggiungi; the approach suffix
                ' is added only to non-empty descriptions.
                If desc_cas.Length > 0 Then
                    If approc_geo = 1 Then
                        m_mod.Dati.CasNome(m_mod.Dati.CasNumero - 1) = desc_cas & " (SLU Appr.1 Comb.1)"
                    Else
                        m_mod.Dati.CasNome(m_mod.Dati.CasNumero - 1) = desc_cas & " (SLU Appr.2)"
                    End If
                End If

                'Carica le reazioni vincolari
                rea = New p_leggi3D.LegRea
                rea.e(dp.DirLavoro, 1, casDW.nomcas_cas(lst_cas(it)), ierr)
                If ierr = 0 Then
                    ' lst_cas holds 0-based indices, so +1 reports the 1-based case number.
                    eer.Errore(String.Format("Impossibile leggere le reazioni vincolari di PrineraWin (caso {0}).", lst_cas(it) + 1), Err.LivelloErrore.Critico)
                    Return False
                End If

                'Solo le forze verticali interessano.
                m_mod.Dati.CasSolNumero(m_mod.Dati.CasNumero - 1) = 0
                sest6 = MideVan.EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, rea)
                If sest6 IsNot Nothing Then
                    m_mod.Dati.CasSolNumero(m_mod.Dati.CasNumero - 1) = sest6.Length

                    For k As Integer = 0 To sest6.Length - 1
                        m_mod.Dati.CasSolNome(m_mod.Dati.CasNumero - 1, k) = String.Format("Caso {0}-{1} Nodo {2}", casDW.nomcas_cas(lst_cas(it)), k + 1, nnod)
                        ' The value is rounded to two decimals before the sign change. For
                        ' example, NorZ = -123.456 gives 123.46.
                        m_mod.Dati.CasSolNor(m_mod.Dati.CasNumero - 1, k) = -Math.Round(sest6(k).NorZ, 2)   'Positiva verso il basso!
                    Next
                End If

                'In approccio 1, ad ogni combinazione SLU corrispondono 2 sottocombinazioni, una
                'delle quali, utile per l'analisi dell'aspetto geotecnico, è automaticamente
                'creata ed aggiunta.
                If approc_geo = 1 Then
                    If MideVan.EstPLeggi3D.AltelinCasoSismico(lst_cas(it), casDW) Then     'SOLO in combin. sismiche!
                        ' The copy becomes the new last case, so the next two lines change the
                        ' copy and leave the Comb.1 case as it was.
                        m_mod.Dati.CasDuplica(m_mod.Dati.CasNumero - 1)

                        m_mod.Dati.CasImpostaNTC08Approccio1Comb2(m_mod.Dati.CasNumero - 1, True)

                        If desc_cas.Length > 0 Then
                            m_mod.Dati.CasNome(m_mod.Dati.CasNumero - 1) = desc_cas & " (SLU Appr.1 Comb.2)"
                        End If
                    End If
                End If
            Next

            '----------------------------------------------------------------------------
            '
            ' APPROCCIO 1: COMBINAZIONI SLU GEO
            '
            '----------------------------------------------------------------------------
            If approc_geo = 1 Then
                lst_cas = MideVan.EstPLeggi3D.AltelinListaCasiDaTipo("slu_geo", casDW)
                If lst_cas Is Nothing OrElse lst_cas.Length <= 0 Then
                    eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLU GEO).", Err.LivelloErrore.Critico)
                    Return False
                End If

                For it = 0 To lst_cas.Length - 1
                    m_mod.Dati.CasAggiungi()

                    'Imposta l'approccio
                    If MideVan.EstPLeggi3D.AltelinCasoSismico(lst_cas(it), casDW) Then
                        m_mod.Dati.CasImpostaNTC08Approccio1Comb2(m_mod.Dati.CasNumero - 1, True)
                    Else
                        m_mod.Dati.CasImpostaNTC08Approccio1Comb2(m_mod.Dati.CasNumero - 1, False)
                    End If

                    'Nome originale del caso
                    desc_cas = casDW.descas_cas(lst_cas(it)).Trim
                    If desc_cas.Length > 0 Then
                        m_mod.Dati.CasNome(m_mod.Dati.CasNumero - 1) = desc_cas & " (SLU Appr.1 Comb.2)"
                    End If

                    'Carica le reazioni vincolari
                    rea = New p_leggi3D.LegRea
                    rea.e(dp.DirLavoro, 1, casDW.nomcas_cas(lst_cas(it)), ierr)
                    If ierr = 0 Then
                        eer.Errore(String.Format("Impossibile leggere le reazioni vincolari di PrineraWin (caso {0}).", lst_cas(it) + 1), Err.LivelloErrore.Critico)
                        Return False
                    End If

                    'Solo le forze verticali interessano.
                    m_mod.Dati.CasSolNumero(m_mod.Dati.CasNumero - 1) = 0
                    sest6 = MideVan.EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, rea)
                    If sest6 IsNot Nothing Then
                        m_mod.Dati.CasSolNumero(m_mod.Dati.CasNumero - 1) = sest6.Length

                        For k As Integer = 0 To sest6.Length - 1
                            m_mod.Dati.CasSolNome(m_mod.Dati.CasNumero - 1, k) = String.Format("Caso {0}-{1} Nodo {2}", casDW.nomcas_cas(lst_cas(it)), k + 1, nnod)
                            m_mod.Dati.CasSolNor(m_mod.Dati.CasNumero - 1, k) = -Math.Round(sest6(k).NorZ, 2)   'Positiva verso il basso!
                        Next
                    End If
                Next
            End If


            'Combinazioni SLE QPerm
            lst_cas = MideVan.EstPLeggi3D.AltelinListaCasiDaTipo("qperm", casDW)
            If lst_cas Is Nothing OrElse lst_cas.Length <= 0 Then
                eer.Errore("Non sono stati trovati casi di carico adatti (combinazione quasi permanente).", Err.LivelloErrore.Critico)
                Return False
            End If

            For it = 0 To lst_cas.Length - 1
                m_mod.Dati.CasAggiungi()

                'Nome originale del caso
                desc_cas = casDW.descas_cas(lst_cas(it)).Trim

                'Sempre combinazione quasi permanente!
                m_mod.Dati.CasImpostaNTC18Sle(m_mod.Dati.CasNumero - 1, False)
                If desc_cas.Length > 0 Then
                    m_mod.Dati.CasNome(m_mod.Dati.CasNumero - 1) = desc_cas & " (SLE Quasi Permanente)"
                End If

                'Carica le reazioni vincolari
                rea = New p_leggi3D.LegRea
                rea.e(dp.DirLavoro, 1, casDW.nomcas_cas(lst_cas(it)), ierr)
                If ierr = 0 Then
                    eer.Errore(String.Format("Impossibile leggere le reazioni vincolari di PrineraWin (caso {0}).", lst_cas(it) + 1), Err.LivelloErrore.Critico)
                    Return False
                End If

                m_mod.Dati.CasSolNumero(m_mod.Dati.CasNumero - 1) = 0
                sest6 = MideVan.EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, rea)
                If sest6 IsNot Nothing Then
                    m_mod.Dati.CasSolNumero(m_mod.Dati.CasNumero - 1) = sest6.Length

                    For k As Integer = 0 To sest6.Length - 1
                        m_mod.Dati.CasSolNome(m_mod.Dati.CasNumero - 1, k) = String.Format("Caso {0}-{1} Nodo {2}", casDW.nomcas_cas(lst_cas(it)), k + 1, nnod)
                        m_mod.Dati.CasSolNor(m_mod.Dati.CasNumero - 1, k) = -Math.Round(sest6(k).NorZ, 2)   'Positiva verso il basso!
                    Next
                End If
            Next


            'Combinazioni SLE SLD
            lst_cas = MideVan.EstPLeggi3D.AltelinListaCasiDaTipo("sld", casDW)
            If lst_cas Is Nothing OrElse lst_cas.Length <= 0 Then
                eer.Errore("Non sono stati trovati casi di carico adatti (combinazione SLD).", Err.LivelloErrore.Critico)
                Return False
            End If

            For it = 0 To lst_cas.Length - 1
                m_mod.Dati.CasAggiungi()

                'Nome originale del caso
                desc_cas = casDW.descas_cas(lst_cas(it)).Trim

                'Sempre combinazione SLD per lo SLE
                m_mod.Dati.CasImpostaNTC18Sle(m_mod.Dati.CasNumero - 1, True)
                If desc_cas.Length > 0 Then
                    m_mod.Dati.CasNome(m_mod.Dati.CasNumero - 1) = desc_cas & " (SLD)"
                End If

                'Carica le reazioni vincolari
                rea = New p_leggi3D.LegRea
                rea.e(dp.DirLavoro, 1, casDW.nomcas_cas(lst_cas(it)), ierr)
                If ierr = 0 Then
                    eer.Errore(String.Format("Impossibile leggere le reazioni vincolari di PrineraWin (caso {0}).", lst_cas(it) + 1), Err.LivelloErrore.Critico)
                    Return False
                End If

                m_mod.Dati.CasSolNumero(m_mod.Dati.CasNumero - 1) = 0
                sest6 = MideVan.EstPLeggi3D.AltelinCercaReazioniVincolari(nnod, rea)
                If sest6 IsNot Nothing Then
                    m_mod.Dati.CasSolNumero(m_mod.Dati.CasNumero - 1) = sest6.Length

                    For k As Integer = 0 To sest6.Length - 1
                        m_mod.Dati.CasSolNome(m_mod.Dati.CasNumero - 1, k) = String.Format("Caso {0}-{1} Nodo {2}", casDW.nomcas_cas(lst_cas(it)), k + 1, nnod)
                        m_mod.Dati.CasSolNor(m_mod.Dati.CasNumero - 1, k) = -Math.Round(sest6(k).NorZ, 2)   'Positiva verso il basso!

                    Next
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' Assegna i metodi di calcolo e le verifiche per ogni caso studiato, in totale
        ''' analogia con quanto ottenuto da DOLMENWIN.
        ''' </summary>
        ''' <returns>Un valore logico</returns>
        Private Function AssegnaDaPrineraVerificheCasi(ByVal eer As IErrAscoltatore) As Boolean

            'Propone il metodo di verifica (moduli elastici, statico, ecc...)
            'a seconda dei dati importati.
            If Not m_mod.ProponiMetodiCalcolo(MideVan.Util.Scala5Valori.LivelloMassimo, True) Then
                eer.Errore("Impossibile proporre i metodi di calcolo", Err.LivelloErrore.Critico)
                Return False
            End If

            Return True
        End Function


#Region "Supporto a ICloneable, uguaglianza"


        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>Funzione membro per creare una copia dei valori della classe.</summary>
        Public Function Clone() As DBPortaPal
            Return New DBPortaPal(Me)
        End Function

        ''' <summary>Funzione di utilità per confrontare due oggetti della stessa
        ''' specie, con questa routine.</summary>
        ''' <param name="obj">Oggetto da confrontare.</param>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim db As DBPortaPal

            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is DBPortaPal) Then Return False

            db = DirectCast(obj, DBPortaPal)

            ' Object.Equals treats two Nothing parts as equal and one Nothing part as unequal.
            If Not Object.Equals(m_mod, db.m_mod) Then Return False
            If Not Object.Equals(m_du, db.m_du) Then Return False

            Return True
        End Function

        Public Shared Operator =(ByVal a As DBPortaPal, ByVal b As DBPortaPal) As Boolean
            ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
            ' False.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(ByVal a As DBPortaPal, ByVal b As DBPortaPal) As Boolean
            Return Not (a = b)
        End Operator


#End Region  'supporto a ICloneable, uguaglianza

    End Class

    ''' <summary>
    ''' Classe collezione di dati extra relativi al modello di
    ''' spinta spetti contro muro.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class DatiSpintaMuro
        Implements ICloneable, IXmlConvertibile

        Public Sub New()
        End Sub
        ''' <summary>
        ''' There is nothing to copy; the copy constructor exists so Clone has the same shape as in
        ''' the other data classes.
        ''' </summary>
        Public Sub New(ByVal d As DatiSpintaMuro)
        End Sub


#Region "Supporto a ICloneable, uguaglianza"

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>Funzione membro per creare una copia dei valori della classe.</summary>
        Public Function Clone() As DatiSpintaMuro
            Return New DatiSpintaMuro(Me)
        End Function

        ''' <summary>Funzione di utilità per confrontare due oggetti della stessa
        ''' specie, con questa routine.</summary>
        ''' <param name="obj">Oggetto da confrontare.</param>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim d As DatiSpintaMuro

            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is DatiSpintaMuro) Then Return False

            d = DirectCast(obj, DatiSpintaMuro)

            ' With no fields, any two instances compare equal.
            Return True
        End Function

        Public Shared Operator =(ByVal a As DatiSpintaMuro, ByVal b As DatiSpintaMuro) As Boolean
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(ByVal a As DatiSpintaMuro, ByVal b As DatiSpintaMuro) As Boolean
            Return Not (a = b)
        End Operator


#End Region  'supporto a ICloneable, uguaglianza


#Region "IXmlConvertibile: lettura/scrittura su file XML"


        Public Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, _
                                 ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

            ' An empty element is written carrying only the version, in the namespace given by
            ' ns_uri.
            wrt.WriteStartElement("DatiSpintaMuro", ns_uri)

            'versione
            wrt.WriteAttributeString("versione", ns_uri, "1.0")

            wrt.WriteEndElement()
        End Sub


        Public Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, _
                                 ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
            'Controlla se il primo elemento è quello corretto
            If rdr.NodeType <> System.Xml.XmlNodeType.Element OrElse rdr.LocalName <> "DatiSpintaMuro" Then Throw New ErrXmlConvNomeElementoException("DatiSpintaMuro", rdr.LocalName)

            'versione
            If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then Throw New ErrXmlConvAttributoMancanteException("DatiSpintaMuro", "versione")
            If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("DatiSpintaMuro", rdr.Value)

            rdr.Skip()
        End Sub


        Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
            ' With prefix "x" the result is "x:DatiSpintaMuro". A Nothing or empty prefix gives
            ' the bare name.
            If String.IsNullOrEmpty(ns_prefix) Then
                Return "DatiSpintaMuro"
            Else
                Return ns_prefix & ":DatiSpintaMuro"
            End If
        End Function


#End Region 'IXmlCovertibile
    End Class


    ''' <summary>
    ''' Classe del database per spinta contro muro.
    ''' </summary>
    <Serializable()> _
    Public NotInheritable Class DBSpintaMuro
        Implements ICloneable

        Private Const s_nome As String = "IS_SpintaMuro"

        ''' <summary>Modello principale</summary>
        Private m_mod As ModSpintaMuro
        ''' <summary>Dati aggiuntivi al modello</summary>
        Private m_du As DatiSpintaMuro


        ''' <summary>Costruttore.</summary>
        Public Sub New()
            m_mod = New ModSpintaMuro
            m_du = New DatiSpintaMuro
        End Sub

        ''' <summary>Costruttore.</summary>
        ''' <param name="m">Modello principale</param>
        Public Sub New(ByVal m As ModSpintaMuro)
            Me.New(m, New DatiSpintaMuro)
        End Sub

        ''' <summary>Costruttore.</summary>
        ''' <param name="m">Modello principale</param>
        ''' <param name="du">Dati aggiuntivi al modello</param>
        Public Sub New(ByVal m As ModSpintaMuro, ByVal du As DatiSpintaMuro)
            m_mod = m
            m_du = du
        End Sub

        ''' <summary>Costruttore di copia.</summary>
        ''' <param name="db">Oggetto da copiare</param>
        Public Sub New(ByVal db As DBSpintaMuro)
            m_mod = CType(db.m_mod.Clone, ModSpintaMuro)
            m_du = db.m_du.Clone
        End Sub


        ''' <summary>Modello principale.</summary>
        Public Property Modello() As ModSpintaMuro
            Get
                Return m_mod
            End Get
            Set(ByVal value As ModSpintaMuro)
                m_mod = value
            End Set
        End Property

        ''' <summary>Dati aggiuntivi al modello.</summary>
        Public Property Dati() As DatiSpintaMuro
            Get
                Return m_du
            End Get
            Set(ByVal value As DatiSpintaMuro)
                m_du = value
            End Set
        End Property


        ''' <summary>
        ''' Salva il database su file, in formato XML.
        ''' </summary>
        ''' <param name="fn">Nome del file.</param>
        ''' <param name="dp">Oggetto "contenitore", le cui proprietà possono essere utili
        ''' per la scrittura del file.</param>
        ''' <remarks>
        ''' Il parametro <paramref name="dp"/> può anche essere AMBIENTE, se il progetto
        ''' non è ancora stato creato.
        ''' </remarks>
        Public Sub SalvaFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
            ModelSalvaXML(m_mod, fn, s_nome, dp.Release, Nothing, m_du)
        End Sub

        ''' <summary>
        ''' Apre il database da file, in formato XML.
        ''' </summary>
        ''' <param name="fn">Nome del file.</param>
        ''' <param name="dp">Oggetto "contenitore", le cui proprietà possono essere utili
        ''' per la lettura del file.</param>
        ''' <remarks>
        ''' In genere è utilizzato <paramref name="dp"/> = Nothing se il file è da aprire
        ''' non in un progetto, quando si utilizza 'esplora progetti' e i file vengono inseriti
        ''' nell'archivio.
        ''' </remarks>
        Public Sub ApriFile(ByVal fn As String, ByVal dp As EstDatiProgramma)
            Dim s_rel As String = ""

            If dp IsNot Nothing Then s_rel = dp.Release

            ' On failure only the extra data is reset, as in DBPortaPal.ApriFile.
            If Not ModelApriXML(m_mod, fn, s_nome, s_rel, m_du) Then m_du = New DatiSpintaMuro
        End Sub

#Region "Supporto a ICloneable, uguaglianza"


        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>Funzione membro per creare una copia dei valori della classe.</summary>
        Public Function Clone() As DBSpintaMuro
            Return New DBSpintaMuro(Me)
        End Function

        ''' <summary>Funzione di utilità per confrontare due oggetti della stessa
        ''' specie, con questa routine.</summary>
        ''' <param name="obj">Oggetto da confrontare.</param>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Dim db As DBSpintaMuro

            If obj Is Nothing Then Return False
            If Not (TypeOf obj Is DBSpintaMuro) Then Return False

            db = DirectCast(obj, DBSpintaMuro)

            If Not Object.Equals(m_mod, db.m_mod) Then Return False
            If Not Object.Equals(m_du, db.m_du) Then Return False

            Return True
        End Function

        Public Shared Operator =(ByVal a As DBSpintaMuro, ByVal b As DBSpintaMuro) As Boolean
            ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
            ' False.
            If a Is Nothing Then Return b Is Nothing
            Return a.Equals(b)
        End Operator

        Public Shared Operator <>(ByVal a As DBSpintaMuro, ByVal b As DBSpintaMuro) As Boolean
            Return Not (a = b)
        End Operator


#End Region  'supporto a ICloneable, uguaglianza

    End Class

End Namespace
