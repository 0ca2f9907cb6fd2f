Imports System.Xml
Imports System.Xml.XPath


#Region "   Pali di fondazione"

''' <summary>
''' Metodo per la determinazione della resistenza laterale di ancoraggio di un palo di fondazione.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public MustInherit Class GeoPaloMetRa
    Implements ICloneable, IXmlConvertibile, IErrAutoDiagnosi


#Region "   Costruttori"

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Takes a source instance for derived copy constructors. The base class has no state to
    ''' copy.
    ''' </summary>
    Public Sub New(ByVal m As GeoPaloMetRa)

    End Sub

#End Region

#Region "   Membri astratti"

    Public MustOverride Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

    Public MustOverride Function Nome(ByVal ns As Boolean) As String

    Public MustOverride Function Descrizione(ByVal ino As Boolean) As String

#End Region

#Region "   Calcola resistenza laterale ancoraggio"

    ''' <summary>
    ''' Calcola e imposta le resistenze laterali dell'ancoraggio di un palo di fondazione
    ''' </summary>
    ''' <param name="dp">palo di fondazione</param>
    ''' <param name="ida">indice delle portate o resistenze laterali da aggiungere al palo</param>
    ''' <param name="iaat">indice dell'ancoraggio a cui appartengono le portate o resistenze laterali</param>
    ''' <param name="fsic">coefficenti parziali di sicurezza per i coefficienti di portata e le azioni</param>
    ''' <param name="orel">opzionie per la relazione di calcolo</param>
    ''' <param name="eer">gestore degli errori</param>
    ''' <returns>vero se il calcolo è andato a buon fine</returns>
    ''' <remarks></remarks>
    Protected MustOverride Overloads Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaat As Integer, _
                                                          ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
                                                          ByVal eer As IErrAscoltatoreEsteso) As Boolean


    Public MustOverride Overloads Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, _
                                                       ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
                                                       ByVal eer As IErrAscoltatoreEsteso) As Boolean


    Protected Overloads Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaat As Integer, _
                                             ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean

        ' Overloads without an error listener route errors to Err.PattumieraErroriEsteso
        ' instead of a listener from the caller.
        Return CalcolaRaat(dp, ida, iaat, fsic, orel, Err.PattumieraErroriEsteso)

    End Function


    Public Overloads Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, _
                                          ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean

        Return CalcolaRaat(dp, iaat, fsic, orel, Err.PattumieraErroriEsteso)

    End Function

    ''' <summary>
    ''' Calcola la resistenza mobilitata per tutte le curve di calcolo del'allargamento anulare.
    ''' </summary>
    ''' <param name="dp">palo di fondazione</param>
    ''' <param name="ida">indice delle portate o resistenze laterali da aggiornare</param>
    ''' <param name="iaat">indice dell'ancoraggio a cui appartengono le portate o resistenze laterali</param>
    ''' <param name="fsic">coefficenti parziali di sicurezza per i coefficienti di portata e le azioni</param>
    ''' <returns>vero se il cacolo è andato a buon fine</returns>
    ''' <remarks></remarks>
    Protected Overloads Function CalcolaSDaatMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaat As Integer, _
                                                   ByVal fsic As GeoPalo.OpzCalcolo) As Boolean

        ' Same routing as the CalcolaRaat overloads: errors go to Err.PattumieraErroriEsteso.
        Return CalcolaSDaatMobil(dp, ida, iaat, fsic, Err.PattumieraErroriEsteso)

    End Function

    ''' <summary>
    ''' Calcola la resistenza mobilitata per tutte le curve di calcolo del'allargamento anulare.
    ''' </summary>
    ''' <param name="dp">palo di fondazione</param>
    ''' <param name="ida">indice delle portate o resistenze laterali da aggiornare</param>
    ''' <param name="iaat">indice dell'ancoraggio a cui appartengono le portate o resistenze laterali</param>
    ''' <param name="fsic">coefficenti parziali di sicurezza per i coefficienti di portata e le azioni</param>
    ''' <param name="eer">gestore degli errori</param>
    ''' <returns>vero se il cacolo è andato a buon fine</returns>
    ''' <remarks></remarks>
    Protected Overridable Overloads Function CalcolaSDaatMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaat As Integer, _
                                                              ByVal fsic As GeoPalo.OpzCalcolo, _
                                                              ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim sd As Double = 0
        Dim i As Integer

        ' AndAlso keeps QcStrato from being indexed with a negative RaatQc.
        If dp.RaatQc(iaat) >= 0 AndAlso dp.QcStrato(dp.RaatQc(iaat)) IsNot Nothing Then
            ' sd stays 0 when there is no layer at the enlargement level, or when a soil
            ' layer's category is none of the three listed.
            Select Case dp.QcStrato(dp.RaatQc(iaat)).Tipo
                Case Geo.TipoTerreno.Terreno
                    Select Case dp.QcStrato(dp.RaatQc(iaat)).ClasseTerreno.Categoria
                        Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
                            sd = fsic(dp.Palo.Tipo)
                        Case GeoClasseTerreno.SUCategoria.TerraAGranaFine, _
                             GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica
                            sd = fsic.SDbMobilCoe(dp.Palo.Tipo)
                    End Select
                Case Geo.TipoTerreno.Roccia
                    sd = fsic.SDbMobilRoc(dp.Palo.Tipo)
            End Select
        End If

        'imposta la resistenza mobilitata per ogni curva di calcolo
        For i = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
            dp.Portate.RaatDati(iaat, ida).SDt(i) = sd
        Next

        Return True

    End Function

#End Region

#Region "   indicazione"

    Public Overloads Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean) As Geo.MCalIndicazione

        Return Indicato(dp, ist, cdd, Nothing)

    End Function

    ''' <summary>
    ''' Esegue una valutazione qualitativa dell'idoneità del metodo per il calcolo della 
    ''' resistenza laterale dell'allargamento anulare di un palo.
    ''' </summary>
    ''' <param name="dp">palo</param>
    ''' <param name="ist">indice dello strato di terreno in cui si immorsa l'allargamento anulare</param>
    ''' <param name="rl">relazione</param>
    ''' <returns>indicazione all'utilizzo del metodo</returns>
    ''' <remarks></remarks>
    Public Overridable Overloads Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                                   ByVal cdd As Boolean, _
                                                   ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        ' The base class rejects every case. Derived methods must override this to be offered.
        Return Geo.MCalIndicazione.NonIndicato

    End Function

#End Region

#Region "   Controlli per il calcolo"


    ''' <summary>
    ''' Controlla se sono presenti i dati utili al calcolo della  della resistenza  dell'allargamento anulare.
    ''' </summary>
    ''' <param name="dp">palo</param>
    ''' <param name="ida">indice delle portate o resistenze laterali</param>
    ''' <param name="iaat">indice dell'allargamento anulare</param>
    ''' <param name="mnc">modalità di selezione delle curve di calcolo</param>
    ''' <param name="orel">opzioni per la relazione</param>
    ''' <param name="eer">gestore degli errori</param>
    ''' <returns>vero se il controllo ha avuto esito positivo</returns>
    ''' <remarks>La coppia valori (ida, iaat) deve essere valida.</remarks>
    Protected Function ControllaDatiPerRaat(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
                                            ByVal iaat As Integer, ByVal mnc As Integer, _
                                            ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim tp As GeoTerreno
        Dim nccl As Integer

        'Se non esiste una curva per l'allargamento anulare considerato non può essere calcolata la resistenza 
        If dp.RaatQc(iaat) < 0 OrElse dp.QcStrato(dp.RaatQc(iaat)) Is Nothing Then
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente alla quota dell'allargamento anulare", orel, eer)
            Return False
        End If

        If dp.RaatQcDistQt(iaat) < 0 Then
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente nella zona di influenza dell'allargamento anulare", orel, eer)
            Return False
        End If

        ' When RaatQcDistQt is greater than RaatQc, this loop does not run and the range is
        ' not rejected.
        For ic As Integer = dp.RaatQcDistQt(iaat) To dp.RaatQc(iaat)
            If dp.QcStrato(ic) Is Nothing Then
                GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente nella zona di influenza dell'allargamento anulare", orel, eer)
                Return False
            End If
        Next

        tp = dp.QcStrato(dp.RaatQc(iaat))

        'Se il metodo presuppone coppie di valori coesione efficace-angolo di attrito 
        'verifica se sono preseti e se coincidono come numero con le curve di calcolo 
        nccl = 0
        Select Case mnc
            Case 0
                nccl = 1
            Case 1
                nccl = Math.Min(tp.CoeNumero, tp.FiNumero)
            Case 2
                nccl = tp.SuNumero
            Case 3
                nccl = dp.ProvaSPTNumero
            Case 4
                nccl = dp.ProvaCPTNumero
            Case 5
                nccl = tp.QuNumero
        End Select

        ' The stored curve count must equal exactly the count the data supply. Zero curves is
        ' always rejected.
        If nccl <= 0 OrElse dp.Portate.RaatDati(iaat, ida).CuNumero <> nccl Then
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "numero di curve di calcolo errato", orel, eer)
            Return False
        End If

        Return True

    End Function

#End Region

#Region "   utilità per l'inserimento delle portate o delle resistenze laterali"

    ''' <summary>
    ''' Inizializza una nuova portata o resistenza laterale dell'allargamento anulare.
    ''' </summary>
    ''' <param name="dp">palo</param>
    ''' <param name="iaat">indice dell'allargamento anulare</param>
    ''' <param name="mc">meotdo di calcolo</param>
    ''' <param name="mnc">modalità di selezione delle curve di calcolo</param>
    ''' <param name="fsic">coefficenti parziali di sicurezza per i coefficienti di portata e le azioni</param>
    ''' <param name="orel">opzioni per la relazione</param>
    ''' <param name="eer">gestore degli errori</param>
    ''' <returns>indice della nuova portata o resistenza laterale aggiunta oppure -1 se l'operazione è fallita</returns>
    ''' <remarks>La coppia di valori (iaat, mc) deve essere valida.</remarks>
    Protected Overloads Function CalcolaRaatDiretto1(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, _
                                                     ByVal mc As Geo.MCalPaloRa, ByVal mnc As Integer, _
                                                     ByVal fsic As GeoPalo.OpzCalcolo, _
                                                     ByVal orel As GeoPalo.OpzRelazione, _
                                                     ByVal eer As IErrAscoltatoreEsteso) As Integer

        Dim ida As Integer
        Dim icl As Integer, ics As Integer, icos As Integer
        Dim ndis As Integer
        Dim nicl As Integer
        Dim tp As GeoTerreno
        Dim ncco As Integer, ncan As Integer, ncqc As Integer, nccl As Integer
        Dim rlms As Integer
        Dim re As RelEParagrafo
        Dim r As RelEParagrafo

        ' The method paragraph is written before any check. A failed call therefore still
        ' leaves this paragraph in the report, followed by the reason for failure.
        If Not orel Is Nothing Then
            'costruisce il paragrafo da aggiungere alla relazione
            re = New RelEParagrafo(orel.Relazione)
            'descrive la metodologia di calcolo usata
            re.Inserisci("Metodo ")
            GeoPalo.AggiungiTestoMetodo(Me.Nome(True), re, True)
            re.Inserisci(" per il calcolo della portata di un allargamento anulare in trazione.")
        End If

        'Individua gli indici dello strato di terreno in cui è immorsato l'allargamento anulare
        If Not dp.StIndiciPaloAlAnt(iaat, icl, ics, icos) Then
            If Not orel Is Nothing Then
                r = New RelEParagrafo(orel.Relazione)
                r.Inserisci("L'allargamento anulare non è immorsato in uno strato di terreno.")
            End If

            Return -1
        End If

        'Verifica la correttezza della zona di influenza dell'allargamento anulare
        'quota gradino a valle
        ndis = dp.RaatQcDistQt(iaat)
        'indice della curva di calcolo alla quota del gradino
        rlms = dp.RaatQc(iaat)

        ' The zone of influence runs from curve ndis up to curve rlms. Both must be
        ' non-negative and ndis must not exceed rlms, because the loops below walk ndis To
        ' rlms.
        If ndis < 0 OrElse rlms < 0 OrElse ndis > rlms Then
            'la zona di influenza dell'allargamento anulare non è definita correttamente
            If Not orel Is Nothing Then
                r = New RelEParagrafo(orel.Relazione)
                r.Inserisci("La zona di influenza di un allargamento anulare non è definita correttamente.")
            End If

            Return -1
        End If

        ' The data are taken from the curve at the annular enlargement level (icos). Every
        ' other curve in the zone must carry at least as many values as this one.
        tp = dp.QcStrato(icos)

        If tp Is Nothing Then
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente alla quota dell'allargamento anulare", orel, eer)
            Return -1
        End If

        ' If mnc is outside 0 to 5, nccl stays 0 and no data check is made.
        nccl = 0
        Select Case mnc
            Case 0
                nccl = 1
            'coppie di valori coesione efficace-angolo di attrito
            Case 1
                nccl = Math.Min(tp.CoeNumero, tp.FiNumero)

                If nccl <= 0 Then
                    If Not orel Is Nothing Then
                        r = New RelEParagrafo(orel.Relazione)
                        r.Inserisci("Non sono definite coppie di valori coesione efficace-angolo di resistenza al taglio, " & _
                                    "necessarie per il calcolo.")
                    End If

                    'il metodo richede coppie di valori coesione efficace-angolo di resistenza al taglio
                    Return -1
                End If

                'Controlla se tutte le coppie di valori necessarie sono presenti in tutti gli strati 
                'compresi nella zona di influenza dell'allargamento anulare
                For iqc As Integer = ndis To rlms
                    ncco = dp.QcStrato(iqc).CoeNumero
                    ncan = dp.QcStrato(iqc).FiNumero

                    If ncco < nccl OrElse ncan < nccl Then
                        'denti o pali - sono necessarie nccl coppie di valori coesione efficace-angolo di resistenza al taglio
                        'in ogni strato nell'intorno della punta
                        If Not orel Is Nothing Then
                            r = New RelEParagrafo(orel.Relazione)

                            If ncco <= 0 OrElse ncan <= 0 Then
                                r.Inserisci("Non sono definite coppie di valori coesione efficace-angolo di resistenza al taglio, " & _
                                            "necessarie per il calcolo.")
                            Else
                                r.Inserisci("Il numero di coppie di valori coesione efficace-angolo di resistenza al taglio definite " & _
                                            "non corrisponde con quello necessario per il calcolo.")
                            End If
                        End If

                        'il numero di coppie di valori coesione efficace-angolo di resistenza al taglio non corrisponde con quello richiesto
                        Return -1
                    End If
                Next

            Case 2
                nccl = tp.SuNumero

                If nccl <= 0 Then
                    If Not orel Is Nothing Then
                        r = New RelEParagrafo(orel.Relazione)
                        r.Inserisci("Non sono definiti valori di resistenza al taglio non drenata, necessari per il calcolo.")
                    End If

                    'il metodo richede valori di resistenza al taglio non drenata
                    Return -1
                End If

                'Controlla se tutti i numeri necessari sono presenti in tutti gli strati 
                'compresi nella zona di influenza dell'allargamento anulare
                For iqc As Integer = ndis To rlms
                    ncco = dp.QcStrato(iqc).SuNumero

                    If ncco < nccl Then
                        'denti o pali - sono necessari nccl valori di resistenza al taglio non drenata
                        'in ogni strato nell'intorno della punta
                        If Not orel Is Nothing Then
                            r = New RelEParagrafo(orel.Relazione)

                            If ncco <= 0 Then
                                r.Inserisci("Non sono definiti valori di resistenza al taglio non drenata, necessari per il calcolo.")
                            Else
                                r.Inserisci("Il numero di valori di resistenza al taglio non drenata definiti " & _
                                            "non corrisponde con quello necessario per il calcolo.")
                            End If
                        End If

                        'il numero di valori di resistenza al taglio non drenata non corrisponde con quello richiesto
                        Return -1
                    End If
                Next
            ' SPT and CPT counts belong to the pile, not to a layer, so there is no per-layer
            ' loop for modes 3 and 4.
            Case 3
                nccl = dp.ProvaSPTNumero

                If nccl <= 0 Then
                    If Not orel Is Nothing Then
                        r = New RelEParagrafo(orel.Relazione)
                        r.Inserisci("Non sono definite prove SPT, necessarie per il calcolo.")
                    End If

                    'il metodo richede prove SPT
                    Return -1
                End If
            Case 4
                nccl = dp.ProvaCPTNumero

                If nccl <= 0 Then
                    If Not orel Is Nothing Then
                        r = New RelEParagrafo(orel.Relazione)
                        r.Inserisci("Non sono definite prove CPT, necessarie per il calcolo.")
                    End If

                    'il metodo richede resistenze alla punta CPT
                    Return -1
                End If
            Case 5
                nccl = tp.QuNumero

                If nccl <= 0 Then
                    If Not orel Is Nothing Then
                        r = New RelEParagrafo(orel.Relazione)
                        r.Inserisci("Non sono definiti valori di resistenza a compressione monoassiale, necessari per il calcolo.")
                    End If

                    'il metodo richede valori di resistenza a compressione monoassiale
                    Return -1
                End If

                'Controlla se tutti i numeri necessari sono presenti in tutti gli strati 
                'compresi nella zona di influenza dell'allargamento anulare
                For iqc As Integer = ndis To rlms
                    ncqc = dp.QcStrato(iqc).QuNumero

                    If ncqc < nccl Then
                        'denti o pali - sono necessari nccl valori di resistenza a compressione monoassiale
                        'in ogni strato nell'intorno della punta
                        If Not orel Is Nothing Then
                            r = New RelEParagrafo(orel.Relazione)

                            If ncqc <= 0 Then
                                r.Inserisci("Non sono definiti valori di resistenza a compressione monoassiale, necessari per il calcolo.")
                            Else
                                r.Inserisci("Il numero di valori di resistenza a compressione monoassiale definiti " & _
                                            "non corrisponde con quello necessario per il calcolo.")
                            End If
                        End If

                        'il numero di valori di resistenza a compressione monoassiale non corrisponde con quello richiesto
                        Return -1
                    End If

                Next

        End Select


        ' nicl is 0 for a single curve and 1 for two or more. It is passed unchanged to
        ' RaatAggiungi.
        nicl = 0

        If nccl > 1 Then
            nicl = 1
        End If

        'aggiunge una nuova portata o resistenza laterale
        ida = dp.Portate.RaatAggiungi(iaat, mc, nccl, nicl, False)

        If ida >= 0 Then
            dp.Portate.RaatDati(iaat, ida).AzzeraPortate()
        End If

        If Not orel Is Nothing Then
            Dim oti As UMis.OpzTesto
            oti = UMis.OpzTesto.Predefinito

            r = New RelEParagrafo(orel.Relazione)

            r.Inserisci("Lo strato in cui si immorsa l'allargamento anulare si estende da quota ")
            r.Inserisci(dp.QcZ(icl).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oti)
            r.Inserisci(" a quota ")
            r.Inserisci(dp.QcZ(ics).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oti)
            r.Inserisci(". Segue il calcolo alla quota dell'allargamento anulare, ")
            r.Inserisci(dp.QcZ(icos).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, oti)
            r.Inserisci(".")
        End If

        Return ida

    End Function

    ''' <summary>
    ''' Calcola l'area netta di base dell'allargamento armulare.
    ''' </summary>
    ''' <param name="dp">palo di fondazione</param>
    ''' <param name="iaat">indice dell'allargamento anulare</param>
    ''' <param name="ida">indice della portata o resistenza laterali alla punta</param>
    ''' <param name="fsic">coefficenti parziali di sicurezza per i coefficienti di portata e le azioni</param>
    ''' <param name="orel">opzioni per la relazione</param>
    ''' <param name="eer">gestore degli errori</param>
    ''' <returns>vero se successo, falso altrimenti</returns>
    Protected Function CalcolaRaatDiretto2(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, ByVal ida As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, _
                                           ByVal orel As GeoPalo.OpzRelazione, _
                                           ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim rat As Double
        Dim icl As Integer, i1 As Integer
        Dim re As RelEParagrafo
        Dim oti As UMis.OpzTesto

        'calcola la portata o resistenza laterale
        If Not CalcolaRaat(dp, ida, iaat, fsic, orel) Then Return False
        If Not CalcolaSDaatMobil(dp, ida, iaat, fsic) Then Return False


        'calcola i valori medi delle resistenze laterali per 
        'ogni metrica di calcolo al centro dell'allargamento anulare
        If dp.Portate.RaatDati(iaat, ida).CuNumero > 0 AndAlso dp.Portate.RaatDati(iaat, ida).CdNumero > 0 Then
            icl = dp.Portate.RaatDati(iaat, ida).CuNumero

            'calcola i valori medi delle resistenze laterali per ogni metrica di calcolo
            dp.Portate.RaatDati(iaat, ida)(icl) = 0

            For i1 = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
                dp.Portate.RaatDati(iaat, ida)(icl) += dp.Portate.RaatDati(iaat, ida)(i1)
            Next

            dp.Portate.RaatDati(iaat, ida)(icl) /= dp.Portate.RaatDati(iaat, ida).CuNumero

            ' The mobilised resistance gets the same treatment as the resistances: its mean
            ' goes into SDt(CuNumero). With one curve, SDt(1) equals SDt(0).
            dp.Portate.RaatDati(iaat, ida).SDt(icl) = 0

            For i1 = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
                dp.Portate.RaatDati(iaat, ida).SDt(icl) += dp.Portate.RaatDati(iaat, ida).SDt(i1)
            Next

            dp.Portate.RaatDati(iaat, ida).SDt(icl) /= dp.Portate.RaatDati(iaat, ida).CuNumero
        End If

        ' RaatAb is read only for the report. The area does not enter the resistance values
        ' computed above.
        rat = dp.RaatAb(iaat)

        If Not orel Is Nothing Then
            oti = UMis.OpzTesto.Predefinito

            'costruisce il paragrafo da aggiungere alla relazione
            re = New RelEParagrafo(orel.Relazione)
            'descrive il risultato ottenuto - area netta di base
            re.Inserisci("L'area netta dell'allargamento anulare vale ")
            re.Inserisci(rat, UMisConvenzioni.Tipologia.Superfici, orel.UMConvenzioni, oti)
            re.Inserisci(".")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Calcola la resistenza di calcolo a trazione dell'allargamento anulare.
    ''' </summary>
    ''' <param name="dp">palo di fondazione</param>
    ''' <param name="iaat">indice dell'allargamento anulare</param>
    ''' <param name="ida">indice della portata o resistenza laterali alla punta</param>
    ''' <param name="fsic">coefficenti parziali di sicurezza per i coefficienti di portata e le azioni</param>
    ''' <param name="orel">opzioni per la relazione</param>
    ''' <param name="eer">gestore degli errori</param>
    ''' <returns>vero se successo, falso alirmneti</returns>
    ''' <remarks></remarks>
    Protected Function CalcolaRaatDiretto3(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, ByVal ida As Integer, _
                                           ByVal fsic As GeoPalo.OpzCalcolo, _
                                           ByVal orel As GeoPalo.OpzRelazione, _
                                           ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim fct As Double, mkt As Double, csa As Double
        Dim rat As Double, sdt As Double
        Dim itat As Integer, i1 As Integer
        Dim re As RelEParagrafo
        Dim oti As UMis.OpzTesto

        ' These are reset before any early return. A failed call therefore leaves IndiceCuT at
        ' -1 and both coefficients at 1, never the values of an earlier run.
        dp.Portate.RaatDati(iaat, ida).IndiceCuT = -1
        dp.Portate.RaatDati(iaat, ida).CoeffCuTProve = 1
        dp.Portate.RaatDati(iaat, ida).CoeffCuTAncoraggio = 1

        If dp.Portate.RaatDati(iaat, ida).CuNumero <= 0 Then
            'non è stato eseguito il calcolo
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Non è stato eseguito il calcolo", orel, eer)
            Return False
        End If

        ' With more than one curve the chosen value depends on the means in slot CuNumero, so
        ' they must already exist. A single curve needs no mean.
        If dp.Portate.RaatDati(iaat, ida).CuNumero > 1 AndAlso dp.Portate.RaatDati(iaat, ida).CdNumero <= 0 Then
            'non sono stati calcolati i valori medi alla suerficie 
            'e per l'estremo al piano campagna
            GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Non sono stati calcolati i valori medi", orel, eer)
            Return False
        End If


        ' When correlation factors are enabled, at least one pair must be defined. Otherwise
        ' the call fails here, before CercaIndiceRaat is reached.
        If fsic.UsaFsProveAncoraggio Then
            If fsic.FsProveAncoraggio.NumeroCoppie <= 0 Then
                'devono essere definiti i coefficenti di correlazione da applicare 
                'alla resistenza rilevata - errore grave
                GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Coefficienti di sicurezza non definiti", orel, eer)
                Return False
            End If

            'Calcola i coefficenti di sicurezza minimo e medio da utilizzare per la scelta delle indagini
            '(prove di laboratorio)
            'da applicare alle resistenze rilevate
            If dp.Portate.RaatDati(iaat, ida).CuNumero = 1 Then
                'condizione statica
                fsic.FsProveAncoraggio.CalcolaCsi(1, fct, mkt)
            Else
                ' CuNumero is the number of curves, passed as the number of results the
                ' correlation factors are chosen for.
                fsic.FsProveAncoraggio.CalcolaCsi(dp.Portate.RaatDati(iaat, ida).CuNumero, fct, mkt)
            End If

            'Cerca l'indice della resistenza da utilizzare
            GeoPalo.CercaIndiceRaat(dp, iaat, ida, fct, mkt, itat, csa)
            'carica il risultato nella portata o resistenza laterale
            dp.Portate.RaatDati(iaat, ida).IndiceCuT = itat
            'carica il coefficiente di sicurezza applicato
            dp.Portate.RaatDati(iaat, ida).CoeffCuTProve = csa
        Else
            'non è stato definito il coefficiente di sicurezza
            fct = 1
            mkt = 1

            'Cerca l'indice della resistenza da utilizzare
            GeoPalo.CercaIndiceRaat(dp, iaat, ida, fct, mkt, itat, csa)
            'carica il risultato nella portata o resistenza laterale
            dp.Portate.RaatDati(iaat, ida).IndiceCuT = itat
            'carica il coefficiente di sicurezza applicato
            dp.Portate.RaatDati(iaat, ida).CoeffCuTProve = csa
        End If

        'Colloca i coefficienti parziali per le azioni e la resistenze da applicare al valore caratteristico
        'nella portata o resistenza laterale
        If fsic.UsaFsAncoraggio Then
            dp.Portate.RaatDati(iaat, ida).CoeffCuTAncoraggio = fsic.FsAncoraggio.GammaRap
        End If

        If Not orel Is Nothing Then
            oti = UMis.OpzTesto.Predefinito

            'costruisce il paragrafo da aggiungere alla relazione
            re = New RelEParagrafo(orel.Relazione)

            If fsic.UsaFsProveAncoraggio Then
                'applica i coefficienti di correzione alla resistenza
                If dp.Portate.RaatDati(iaat, ida).CuNumero = 1 Then
                    'relazione di caviglia
                    re.Inserisci("La resistenza dell'allargamento anulare calcolata vale ")
                    re.Inserisci(dp.Portate.RaatDati(iaat, ida)(0), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, oti)

                    'esplicita il coefficiente moltiplicativo
                    If fct <> 1 AndAlso mkt <> 1 Then
                        re.Inserisci(". Si applica ")
                        re.Inserisci("x", RelStileTes.RelCarTipo.Greco)

                        If fct > mkt Then
                            re.Inserisci("min", RelStileTes.RelPosTesto.Pedice)
                            re.Inserisci(String.Format("={0:N2}", fct))
                        Else
                            re.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
                            re.Inserisci(String.Format("={0:N2}", mkt))
                        End If
                    End If
                Else
                    'relazione di palificata a trazione
                    re.Inserisci("Le resistenze calcolate sono ")

                    For i1 = 0 To dp.Portate.RaatDati(iaat, ida).CuNumero - 1
                        If i1 > 0 Then re.Inserisci(", ")
                        re.Inserisci(dp.Portate.RaatDati(iaat, ida)(i1), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, oti.OpzioniNumero)
                    Next

                    re.Inserisci(". Si sceglie il valore minore tra la resistenza minima e la resistenza media, applicando ")
                    re.Inserisci("x", RelStileTes.RelCarTipo.Greco)
                    re.Inserisci("min", RelStileTes.RelPosTesto.Pedice)
                    re.Inserisci(String.Format("={0:N2}", fct))
                    re.Inserisci(" e ")
                    re.Inserisci("x", RelStileTes.RelCarTipo.Greco)
                    re.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
                    re.Inserisci(String.Format("={0:N2}", mkt))
                End If
            End If

            If fsic.UsaFsAncoraggio Then
                re.Inserisci(". Si applica ")

                re.Inserisci("g", RelStileTes.RelCarTipo.Greco)
                re.Inserisci("b", RelStileTes.RelPosTesto.Pedice)

                re.Inserisci(String.Format("={0:N2}", fsic.FsAncoraggio.GammaRap))
                re.Inserisci(". ")
            End If

            re.Inserisci("Resistenza di calcolo: ")

            ' The design resistance is the stored Rat divided by the combined coefficient
            ' CoeffCuT. It is computed here only for the report text; nothing is written back.
            rat = dp.Portate.RaatDati(iaat, ida).Rat / dp.Portate.RaatDati(iaat, ida).CoeffCuT
            sdt = dp.Portate.RaatDati(iaat, ida).SDt

            GeoPalo.AggiungiTestoRa(rat, sdt, orel.UMConvenzioni, re, False, True)

        End If

        Return True

    End Function

#End Region

#Region "   controllo errori"

    Public MustOverride Overloads Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla

    Public Overloads Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla

        ' Runs the check with an ErrAscoltaEccezione built here, for callers that have no
        ' listener of their own.
        Dim ae As New ErrAscoltaEccezione(Nothing, False)

        Return Controlla(ae)

    End Function

#End Region

#Region "   interfaccia IClonabile"

    Public MustOverride Function Clone() As GeoPaloMetRa

    ''' <summary>
    ''' ICloneable is implemented privately, so the public Clone can return the typed
    ''' GeoPaloMetRa.
    ''' </summary>
    Private Function Clone1() As Object Implements ICloneable.Clone
        Return Clone()
    End Function

#End Region

#Region "   interfaccia IComparabile"

    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        ' Any two GeoPaloMetRa instances compare equal, because the class holds no state to
        ' compare.
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is GeoPaloMetRa) Then Return False

        Return True

    End Function


    Public Shared Operator =(ByVal a As GeoPaloMetRa, ByVal b As GeoPaloMetRa) As Boolean

        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)

    End Operator

    Public Shared Operator <>(ByVal a As GeoPaloMetRa, ByVal b As GeoPaloMetRa) As Boolean

        Return Not (a = b)

    End Operator

#End Region

#Region "   interfaccia IXmlConvertibile"

    Public Overridable Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        wrt.WriteStartElement("GeoPaloMetRa", ns_uri)
        ' The version attribute is written in the ns_uri namespace. The reader checks only its
        ' local name.
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        wrt.WriteEndElement()

    End Sub

    Public Overridable Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetRa" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetRa", rdr.LocalName)
        End If

        'Verifica la versione
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetRa", "versione")
        End If

        ' Only version "1.0" is accepted. Any other value throws, so a new version needs its
        ' own Case here.
        Select Case rdr.Value
            Case "1.0" '#Vers1Giu2015

            Case Else
                Throw New ErrXmlConvVersioneException("GeoPaloMetRa", rdr.Value)
        End Select

        ' Skip leaves the reader past the whole element, including any child content. Callers
        ' rely on this to continue with the next node.
        rdr.Skip()

    End Sub

    ''' <summary>
    ''' An empty or Nothing prefix gives the bare element name. Otherwise the result is
    ''' "prefix:GeoPaloMetRa".
    ''' </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetRa"
        Else
            Return ns_prefix & ":" & "GeoPaloMetRa"
        End If

    End Function

#End Region

End Class

''' <summary>
''' Resistenza dell'allargamento anulare disattivata.
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public NotInheritable Class GeoPaloMetRaDisattivo
    Inherits GeoPaloMetRa


#Region "   interfaccia ITestoInfo"

    Public Overloads Shared Function Nome() As String

        Return "Disattivo"

    End Function

    Public Overloads Shared Function Descrizione() As String

        Return "Resistenza ancoraggio disattivata."

    End Function

    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)

        Dim r As New RelEParagrafo(rl)

        r.Inserisci("Resistenza ancoraggio disattivata.")

    End Sub

#End Region

#Region "   indicazione"

    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, _
                                               ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione

        Return Geo.MCalIndicazione.Indicato

    End Function

    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, _
                                               ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione

        Return Geo.MCalIndicazione.Indicato

    End Function

#End Region

#Region "   costruttori"

    Public Sub New()

    End Sub

    Public Sub New(ByVal m As GeoPaloMetRaDisattivo)

        MyBase.New(m)

    End Sub

#End Region

#Region "   Calcola le resistenze laterali di ancoraggio"

    ''' <summary>
    ''' Calcola e imposta la resistenza laterale nulla dell'ancoraggio di un palo di fondazione
    ''' </summary>
    ''' <param name="dp">palo di fondazione</param>
    ''' <param name="ida">indice delle portate o resistenze laterali da aggiungere al palo</param>
    ''' <param name="iaat">indice dell'ancoraggio a cui appartengono le portate o resistenze laterali</param>
    ''' <param name="fsic">coefficenti parziali di sicurezza per i coefficienti di portata e le azioni</param>
    ''' <param name="orel">opzionie per la relazione di calcolo</param>
    ''' <param name="eer">gestore degli errori</param>
    ''' <returns>vero se il calcolo è andato a buon fine</returns>
    ''' <remarks></remarks>
    Protected Overrides Overloads Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iaat As Integer, _
                                                       ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, _
                                                       ByVal eer As IErrAscoltatoreEsteso) _
                                                                   As Boolean

        Dim rlr As RelEParagrafo

        ' Only curve 0 is zeroed. This method always works with one curve, because mnc is 0 in
        ' CalcolaRaat below.
        dp.Portate.RaatDati(iaat, ida)(0) = 0

        ' Liquefaction changes only the report text. Both paths leave a zero resistance and
        ' return True.
        If Not dp.QcMedLiqOk(dp.RaatQcDistQt(iaat), dp.RaatQc(iaat)) Then
            'il terreno è liquefacibile - si pone nullo il valore della resistenza laterale media
            If Not orel Is Nothing Then
                rlr = New RelEParagrafo(orel.Relazione)
                rlr.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If

            Return True
        End If

        If Not orel Is Nothing Then
            rlr = New RelEParagrafo(orel.Relazione)
            rlr.Inserisci("La resistenza dell'ancoraggio è nulla.")
        End If

        Return True

    End Function

    ''' <summary>
    ''' Calcola e imposta la resistenza laterale nulla dell'allargamento anulare
    ''' </summary>
    ''' <param name="dp">palo di fondazione</param>
    ''' <param name="iaat">indice dell'allargamento anulare a cui appartengono le portate o resistenze laterali</param>
    ''' <param name="fsic">coefficenti parziali di sicurezza per i coefficienti di portata e le azioni</param>
    ''' <param name="orel">opzionie per la relazione di calcolo</param>
    ''' <param name="eer">gestore degli errori</param>
    ''' <returns>vero se il calcolo è andato a buon fine</returns>
    ''' <remarks></remarks>
    Public Overrides Overloads Function CalcolaRaat(ByVal dp As GeoDatiPalo, ByVal iaat As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
                                                    ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        Dim ida As Integer

        'Nuova resistenza laterale alla punta
        ida = CalcolaRaatDiretto1(dp, iaat, Geo.MCalPaloRa.Disattiva, 0, fsic, orel, eer)
        ' A negative index means no entry was added, so there is nothing for the next steps to
        ' work on.
        If ida < 0 Then Return False

        'calcola la portata o resistenza laterale
        If Not CalcolaRaatDiretto2(dp, iaat, ida, fsic, orel, eer) Then Return False
        Return CalcolaRaatDiretto3(dp, iaat, ida, fsic, orel, eer)

    End Function

    ''' <summary>
    ''' Esegue una valutazione qualitativa dell'idoneità del metodo per il calcolo della 
    ''' resistenza laterale della punta di un palo.
    ''' </summary>
    ''' <param name="dp">palo di fondazione</param>
    ''' <param name="ist">indice dello strato di terreno  in cui si immorsa l'allargamento anulare</param>
    ''' <param name="cdd">indica se il palo è soggetto a carichi ripetuti nei confronti della resistenza laterale ultima</param>
    ''' <param name="rl">relazione</param>
    ''' <returns>indicazione all'utilizzo del metodo</returns>
    ''' <remarks></remarks>
    Public Overrides Overloads Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
                                                 ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        Dim i As Geo.MCalIndicazione
        Dim tp As GeoTerreno

        'inserisce il nome del metodo
        GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl)

        'ottiene la classe di terreno dallo strato
        tp = dp.StTerreno(ist)

        If tp Is Nothing Then
            'nessun dato presente sullo strato
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)

            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' The shared overload for GeoClasseTerreno always returns Indicato, so the only way to
        ' get NonIndicato is a missing soil.
        i = Indicato(dp.Palo.Tipo, tp.ClasseTerreno)

        GeoPalo.AggiungiTestoRelIdoneita(i, rl)

        Return i

    End Function

    ''' <summary>
    ''' The disabled method has no parameters to set, so this does nothing.
    ''' </summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)


    End Sub

#End Region

#Region "   interfaccia ITestoInfo"

    Public Overrides Overloads Function Nome(ByVal ns As Boolean) As String

        ' ns = True gives the bare name, used as the source in error messages. False gives the
        ' quoted form, e.g. Metodo "Disattivo".
        If ns Then
            Return Nome()
        Else
            Return String.Format("Metodo ""{0}"".", Nome())
        End If

    End Function

    Public Overrides Overloads Function Descrizione(ByVal ino As Boolean) As String

        ' ino = True prefixes the name, e.g. "Disattivo. Resistenza ancoraggio disattivata."
        If ino Then
            Return Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If

    End Function

#End Region

#Region "   controllo errori"

    ''' <summary>
    ''' The disabled method has no settings to check, so it always reports 0 errors.
    ''' </summary>
    Public Overrides Overloads Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer

        'errori nel metodo

        Return 0

    End Function

#End Region

#Region "   interfaccia IClonabile"

    Public Overrides Function Clone() As GeoPaloMetRa

        ' The copy constructor copies nothing, because the class has no fields.
        Return New GeoPaloMetRaDisattivo(Me)

    End Function

#End Region

#Region "   interfaccia IComparabile"

    Public Overrides Overloads Function Equals(ByVal obj As Object) As Boolean

        ' Equality also requires the other object to be a GeoPaloMetRaDisattivo. Instances of
        ' other derived classes are not equal to this one.
        If Not MyBase.Equals(obj) Then Return False

        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is GeoPaloMetRaDisattivo) Then Return False

        Return True

    End Function


    Public Overloads Shared Operator =(ByVal a As GeoPaloMetRaDisattivo, ByVal b As GeoPaloMetRaDisattivo) As Boolean

        ' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
        ' False.
        If a Is Nothing Then Return b Is Nothing
        Return a.Equals(b)

    End Operator

    Public Overloads Shared Operator <>(ByVal a As GeoPaloMetRaDisattivo, ByVal b As GeoPaloMetRaDisattivo) As Boolean

        Return Not (a = b)

    End Operator

#End Region

#Region "   interfaccia IXmlConvertibile"

    ''' <summary>
    ''' The output nests the base element inside the derived one: &lt;GeoPaloMetRaDisattivo
    ''' versione="1.0"&gt;&lt;GeoPaloMetRa versione="1.0"/&gt;&lt;/GeoPaloMetRaDisattivo&gt;.
    ''' ConvertiDaXml expects this same nesting.
    ''' </summary>
    Public Overrides Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)


        'Scrive l'elemento iniziale - specializzazione della classe GeoPaloMetRaDisattivo
        wrt.WriteStartElement("GeoPaloMetRaDisattivo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        MyBase.ConvertiInXml(wrt, ns_uri)

        '<xs:element name="GeoPaloMetRa" abstract="true" minOccurs="1" maxOccurs="1"/>

        wrt.WriteEndElement()

    End Sub

    Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)

        Dim pdpt As Integer

        If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetRaDisattivo" Then
            Throw New ErrXmlConvNomeElementoException("GeoPaloMetRaDisattivo", rdr.LocalName)
        End If

        'Verifica la versione
        If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
            Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetRaDisattivo", "versione")
        End If

        Select Case rdr.Value
            Case "1.0" '#Vers1Giu2015

            Case Else
                Throw New ErrXmlConvVersioneException("GeoPaloMetRaDisattivo", rdr.Value)
        End Select

        ' Returns from the attribute to the element, so Depth below is the element's own
        ' depth.
        rdr.MoveToElement()
        '------------------------

        pdpt = rdr.Depth

        'Legge il nodo seguente
        rdr.Read()
        ' An empty outer element, or one with no children, ends here without reading the base
        ' element.
        If rdr.Depth <= pdpt Then Exit Sub
        '-------------------

        While True

            ' Only the first child element is read, as the base GeoPaloMetRa. Text or other
            ' nodes before it are skipped.
            If rdr.NodeType = XmlNodeType.Element Then
                '<xs:element name="GeoPaloMetRa" abstract="true" minOccurs="1" maxOccurs="1"/>

                MyBase.ConvertiDaXml(rdr, ns_uri)

                ' The saved depth pdpt is passed on for leaving the outer element after the
                ' base element has been read.
                XmlConv.XmlEsciDaElemento(rdr, pdpt)
                Exit While
            End If

            rdr.Read()
            If rdr.Depth <= pdpt Then Exit While

        End While

    End Sub

    ''' <summary>
    ''' Same rule as the base: an empty or Nothing prefix gives the bare name.
    ''' </summary>
    Public Shared Overloads Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetRaDisattivo"
        Else
            Return ns_prefix & ":" & "GeoPaloMetRaDisattivo"
        End If

    End Function


#End Region

End Class

#End Region
