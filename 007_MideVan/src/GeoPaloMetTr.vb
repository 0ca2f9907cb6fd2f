''' <summary>
''' Base of the lateral transverse resistance methods. Derived classes compute the unit resistance
''' per quote in CalcolaPl and usually build CalcolaTr from CalcolaTrConSommaPl1, 2 and 3.
''' </summary>
<Serializable()> _
Public MustInherit Class GeoPaloMetTr
    Implements ICloneable, IErrAutoDiagnosi, IXmlConvertibile

#Region " Proprietà e costruttori"

    Public Sub New()

    End Sub

    Public Sub New(ByVal m As GeoPaloMetTr)

    End Sub

#End Region

#Region " Calcolo "

    ''' <summary> Calcola la resistenza laterale unitaria di un palo in corrispondenza di un terreno attraversato. </summary>
    ''' <param name="dp"> Dati del palo. </param>
    ''' <param name="ida"> Indice dati della prova trasversale da usare (negativo per aggiungerne uno). </param>
    ''' <param name="iqc"> Indice del terreno (indice dei valori dati in quota). </param>
    ''' <param name="fsic">Fattori di sicurezza da usare nella risoluzione. Se nulla ignorati.</param>
    ''' <param name="orel">Opzioni di formattazione delle relazioni. Se nulla non sono fatte relazioni.</param>
    ''' <param name="eer"> Ascoltatore errenei dove segnalare gli eventuali errori incontrati. </param>
    ''' <returns>True se non si sono verificati errori tali da non poter essere risolti, false altrimenti.</returns>
    ''' <remarks>Questa funzione è principalmente disegnata per uso interno; la funzione normalmentete usata per il calcolo della resistenza laterale unitaria è <see cref="CalcolaTrConSommaPl2"/>.</remarks>
    Protected MustOverride Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ''' <summary>Calcola la resistenza trasversale laterale di un palo. </summary>
    ''' <param name="dp"> Dati del palo. </param>
    ''' <param name="ist">Indice dello strato di terreno (indice dello massimo inviluppo di strato).</param>
    ''' <param name="fsic">Fattori di sicurezza da usare nella risoluzione. Se nulla ignorati.</param>
    ''' <param name="orel">Opzioni di formattazione delle relazioni. Se nulla non sono fatte relazioni.</param>
    ''' <param name="eer"> Ascoltatore errenei dove segnalare gli eventuali errori incontrati. </param>
    ''' <returns>True se non si sono verificati errori tali da non poter essere risolti, false altrimenti.</returns>
    Public MustOverride Function CalcolaTr(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

    ''' <summary> Calcola la resistenza laterale unitaria di un palo in corrispondenza di un terreno attraversato. </summary>
    Protected Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean
        ' Without a listener, errors go to Err.PattumieraErroriEsteso.
        Return CalcolaPl(dp, ida, iqc, fsic, orel, Err.PattumieraErroriEsteso)
    End Function

    ''' <summary>Calcola la resistenza trasversale laterale di un palo. </summary>
    Public Function CalcolaTr(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione) As Boolean
        Return CalcolaTr(dp, ist, fsic, orel, Err.PattumieraErroriEsteso)
    End Function

    ''' <summary> Stato di idoneità del metodo in relazione al palo e al terreno dati. </summary>
    Public Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean) As Geo.MCalIndicazione
        Return Indicato(dp, ist, cdd, Nothing)
    End Function

    ''' <summary> Stato di idoneità del metodo in relazione al palo e al terreno dati, con eventuale descrizione testuale. </summary>
    ''' <param name="dp"> Dati del palo. </param>
    ''' <param name="ist">Indice dello strato di terreno (indice dello massimo inviluppo di strato).</param>
    ''' <param name="cdd"> Calcolo diretto dei dati (possibile solo con parametri, non con prove) .</param>
    ''' <param name="rl">Interfaccia per l'inserimento delle relazioni. Se nulla non sono fatte relazioni.</param>
    ''' <remarks>La funzione è chiamata prima di eseguire effettivamente il calcolo.</remarks>
    Public Overridable Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        ' The default is NonIndicato until a derived class reports its suitability.
        Return Geo.MCalIndicazione.NonIndicato

    End Function

    ''' <summary> Controlla che la curva di calcolo delle resistenze laterali sia corretta. </summary>
    Protected Function ControllaDatiPerTr(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal mnc As Integer, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        If (iqc < 0 OrElse dp.QcStrato(iqc) Is Nothing) Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota indicata", orel, eer)
            Return False
        End If

        Dim cpn As Integer

        Dim mc As GeoTerreno = dp.QcStrato(iqc)
        cpn = 0
        Select Case mnc
            Case 0 : cpn = 1
            Case 1 : cpn = Math.Min(mc.CoeNumero, mc.FiNumero)
            Case 2 : cpn = mc.SuNumero
            Case 3 : cpn = dp.ProvaSPTNumero
            Case 4 : cpn = dp.ProvaCPTNumero
            Case 5 : cpn = mc.QuNumero
        End Select

        ' The series is looked up by the stratum of the quote, QcStratoInd(iqc). An mnc outside
        ' 0..5 leaves cpn at 0 and is reported here as a wrong curve count.
        If (cpn <= 0 OrElse dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).CuNumero <> cpn) Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "numero di curve di calcolo errato", orel, eer)
            Return False
        End If

        Return True

    End Function

    ''' <summary> Calcola la resistenza laterale trasversale per il metodo indicato, scegliendo automaticamente il miglir elemento con cui confrontarsi </summary>
    ''' <param name="dp"> Dati del palo. </param>
    ''' <param name="ist">Indice dello strato di terreno (indice dello massimo inviluppo di strato).</param>
    ''' <param name="mc">Metodo di calcolo da usare per la resistenza laterale trasversale.</param>
    ''' <param name="mnc">Numero di coppie di calcolo per la resistenza laterale.</param>
    ''' <param name="fsic">Fattori di sicurezza da usare nella risoluzione. Se nulla ignorati.</param>
    ''' <param name="orel">Opzioni di formattazione delle relazioni. Se nulla non sono fatte relazioni.</param>
    ''' <param name="eer"> Ascoltatore errenei dove segnalare gli eventuali errori incontrati. </param>
    ''' <returns>Indice della serie di dati per le resistenze per il calcolo delle resistenze laterali scelto, oppure -1 in casp di errore.</returns>
    ''' <remarks>Questa funzione è normalmente utilizzata dal metodo <see cref="CalcolaTr"/>.</remarks>
    Protected Function CalcolaTrConSommaPl1(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal mc As Geo.MCalPaloTr, ByVal mnc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Integer

        ' The heading paragraph is written before any check, so a call that fails still names the
        ' method in the report.
        If (orel IsNot Nothing) Then
            Dim par As RelEParagrafo
            par = New RelEParagrafo(orel.Relazione)
            par.Inserisci("Metodo ")
            GeoPalo.AggiungiTestoMetodo(Nome(True), par, True)
            par.Inserisci(" per il calcolo della resistenza trasversale laterale.")
        End If

        Dim ip0, ip1 As Integer
        ' A stratum that the pile does not cross returns -1 with only a report line; nothing is
        ' sent to eer.
        If (Not dp.StIndiciPaloFusto(ist, ip0, ip1)) Then
            If (orel IsNot Nothing) Then
                Dim par As RelEParagrafo
                par = New RelEParagrafo(orel.Relazione)
                par.Inserisci("Questo strato di terreno non è attraversato dal palo.")
            End If
            Return -1
        End If

        Dim mt As GeoTerreno = dp.StTerreno(ist)
        If (mt Is Nothing) Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente in questo strato", orel, eer)
            Return -1
        End If

        ' This mapping must match the one in ControllaDatiPerTr, because that check compares its
        ' count with the CuNumero of the series created here. 0 gives a single curve, 1 gives the
        ' smaller of the cohesion and friction-angle counts, 2 the Su values, 3 the SPT tests, 4
        ' the CPT tests and 5 the Qu values.
        Dim mnc0 As Integer = 0
        Select Case mnc
            Case 0 : mnc0 = 1
            Case 1 : mnc0 = Math.Min(mt.CoeNumero, mt.FiNumero)
            Case 2 : mnc0 = mt.SuNumero
            Case 3 : mnc0 = dp.ProvaSPTNumero
            Case 4 : mnc0 = dp.ProvaCPTNumero
            Case 5 : mnc0 = mt.QuNumero
            Case Else : mnc0 = 0
        End Select

        ' Each data-dependent kind stops with a report line naming the data that is missing.
        If (mnc0 <= 0 AndAlso mnc >= 1 AndAlso mnc <= 5) Then
            If (orel IsNot Nothing) Then
                Dim par As RelEParagrafo
                par = New RelEParagrafo(orel.Relazione)
                Select Case mnc
                    Case 1 : par.Inserisci("Non sono definite coppie di valori coesione efficace-angolo di resistenza al taglio, necessarie per il calcolo.")
                    Case 2 : par.Inserisci("Non sono definiti valori di resistenza al taglio non drenata, necessari per il calcolo.")
                    Case 3 : par.Inserisci("Non sono definite prove SPT, necessarie per il calcolo.")
                    Case 4 : par.Inserisci("Non sono definite prove CPT, necessarie per il calcolo.")
                    Case 5 : par.Inserisci("Non sono definiti valori di resistenza a compressione monoassiale, necessari per il calcolo.")
                End Select
            End If
            Return -1
        End If

        Dim uci As Integer = 0
        ' uci is 1 only when there is more than one curve. CalcolaTrConSommaPl2 averages only when
        ' CdNumero > 0, and CalcolaTrConSommaPl3 rejects more than one curve when CdNumero is not
        ' positive.
        If (mnc0 > 1) Then uci = 1

        Dim ida As Integer
        ' A negative index skips the reset and is returned unchanged; callers treat it as failure.
        ida = dp.Portate.TrAggiungi(ist, mc, mnc0, uci, False)

        If (ida >= 0) Then
            ' Clears earlier results held in the series before it is filled again.
            dp.Portate.TrDati(ist, ida).AzzeraResistenze()
        End If

        If (orel IsNot Nothing) Then
            ' The midpoint is taken by index, not by depth, using integer division. For example,
            ' ip0 = 4 and ip1 = 9 give cqc = 6.
            Dim cqc As Integer = (ip0 + ip1) \ 2, udmris As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            With New RelEParagrafo(orel.Relazione)
                .Inserisci("Il palo attraversa questo strato da quota ")
                .Inserisci(dp.QcZ(ip0).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, udmris)
                .Inserisci(" a quota ")
                .Inserisci(dp.QcZ(ip1).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, udmris)
                .Inserisci(". Segue il calcolo alla quota intermedia di ")
                .Inserisci(dp.QcZ(cqc).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, udmris)
                .Inserisci(".")
            End With
            ' This call only produces the report, at a single quote. Its errors go to
            ' Err.PattumieraErroriEsteso. The values over the whole range are computed later by
            ' CalcolaTrConSommaPl2, which passes orel as Nothing.
            CalcolaPl(dp, ida, cqc, fsic, orel, Err.PattumieraErroriEsteso)
        End If

        Return ida

    End Function

    ''' <summary> Calcola la resistenza trasversale laterale unitaria di un palo nell'intero range di valori programmato. </summary>
    ''' <param name="dp"> Dati del palo. </param>
    ''' <param name="ist">Indice dello strato di terreno (indice dello massimo inviluppo di strato). </param>
    ''' <param name="ida">Indice della serie di calcolo dati per le resistenze laterali. </param>
    ''' <returns>True se non si sono verificati errori tali da non poter essere risolti, false altrimenti.</returns>
    ''' <param name="fsic">Fattori di sicurezza da usare nella risoluzione. Se nulla ignorati.</param>
    ''' <param name="orel">Opzioni di formattazione delle relazioni. Se nulla non sono fatte relazioni.</param>
    ''' <param name="eer"> Ascoltatore errenei dove segnalare gli eventuali errori incontrati. </param>
    ''' <remarks>Questa funzione è normalmente utilizzata dal metodo <see cref="CalcolaTr"/>.</remarks>
    Protected Function CalcolaTrConSommaPl2(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' Indici dei terreni
        Dim ipti0 As Integer = dp.Portate.TrDati(ist, ida).QcIndice0
        ' First and last quote of the series, both included in the loops below.
        Dim ipti1 As Integer = dp.Portate.TrDati(ist, ida).QcIndice1

        Dim tqu As Integer
        ' Calcolo delle resistenze laterali unitarie a determinata quota
        For tqu = ipti0 To ipti1
            ' No report is written for each quote. The first quote that fails stops the loop and
            ' returns False, so later quotes are left uncomputed.
            If Not CalcolaPl(dp, ida, tqu, fsic, Nothing, eer) Then Return False
        Next

        ' Calcola i valori medi delle resistenze unitarie
        If (dp.Portate.TrDati(ist, ida).CuNumero > 0 AndAlso _
            dp.Portate.TrDati(ist, ida).CdNumero > 0) Then
            Dim tcu As Integer = dp.Portate.TrDati(ist, ida).CuNumero
            Dim tpi As Integer

            For tqu = ipti0 To ipti1
                ' The average curve is written into slot CuNumero, the first slot after the test
                ' curves. It is reset to 0 first because it accumulates in place. For example,
                ' curves of 10, 20 and 30 at one quote give 60 / 3 = 20 in slot 3.
                dp.Portate.TrDati(ist, ida).QcPlc(tcu, tqu) = 0
                For tpi = 0 To dp.Portate.TrDati(ist, ida).CuNumero - 1
                    dp.Portate.TrDati(ist, ida).QcPlc(tcu, tqu) += dp.Portate.TrDati(ist, ida).QcPlc(tpi, tqu)
                Next
                dp.Portate.TrDati(ist, ida).QcPlc(tcu, tqu) /= dp.Portate.TrDati(ist, ida).CuNumero
            Next
        End If

        Dim ipl As Integer, dpa, dpb, dp1 As Double, dz As Double, plua, plub, dtr, dtrt As Double

        ' This covers the test curves and the average slot together, so when CdNumero > 0,
        ' Trc(CuNumero) is the integral of the average curve.
        For ipl = 0 To dp.Portate.TrDati(ist, ida).CuNumero + dp.Portate.TrDati(ist, ida).CdNumero - 1
            ' Integra la PL sulla lunghezza del palo
            dtr = 0
            ' The integration starts at the first quote; each step pairs it with the next one.
            dpa = dp.QcDiamPaloTr(ipti0)
            dpb = 0
            plua = dp.Portate.TrDati(ist, ida).QcPlc(ipl, ipti0)
            plub = 0
            For tqu = ipti0 + 1 To ipti1
                dpb = dp.QcDiamPaloTr(tqu)
                plub = dp.Portate.TrDati(ist, ida).QcPlc(ipl, tqu)
                ' dz is the thickness between consecutive quotes, taken as the previous coordinate
                ' minus the next one. It is positive only when coordinates decrease as the index
                ' grows. Steps with dz not above Double.Epsilon (zero thickness or reversed order)
                ' add nothing to the integral.
                dz = dp.QcZ(tqu - 1).Coordinata - dp.QcZ(tqu).Coordinata
                If (dz > Double.Epsilon) Then
                    ' Integraziene trapezia
                    dp1 = 0.5 * (dpa + dpb) * dz
                    dtrt = 0.5 * (plua + plub)
                    ' Moltiplica per il diametro medio
                    dtr += (dtrt * dp1)
                End If
                dpa = dpb
                plua = plub
            Next
            ' One integrated resistance for each curve, in the same order as the QcPlc rows.
            dp.Portate.TrDati(ist, ida).Trc(ipl) = dtr
        Next

        Return True

    End Function

    ''' <summary> Calcola la valore di calcolo della resistenza laterale trasversale di un palo.</summary>
    ''' <param name="dp"> Dati del palo. </param>
    ''' <param name="ist">Indice dello strato di terreno (indice dello massimo inviluppo di strato).</param>
    ''' <param name="ida">Indice della serie di calcolo dati per le resistenze laterali. </param>
    ''' <param name="fsic">Fattori di sicurezza da usare nella risoluzione. Se nulla ignorati.</param>
    ''' <param name="orel">Opzioni di formattazione delle relazioni. Se nulla non sono fatte relazioni.</param>
    ''' <param name="eer"> Ascoltatore errenei dove segnalare gli eventuali errori incontrati. </param>
    ''' <returns>True se non si sono verificati errori tali da non poter essere risolti, false altrimenti.</returns>
    ''' <remarks>Questa funzione è normalmente utilizzata dal metodo <see cref="CalcolaTr"/>.</remarks>
    Protected Function CalcolaTrConSommaPl3(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' The index and factors are reset before the checks, so a call that fails leaves IndiceCuC
        ' = -1 and neutral factors of 1.
        dp.Portate.TrDati(ist, ida).IndiceCuC = -1
        dp.Portate.TrDati(ist, ida).CoeffCuCProve = 1
        dp.Portate.TrDati(ist, ida).CoeffCuCPalo = 1
        If (dp.Portate.TrDati(ist, ida).CuNumero <= 0) Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Non è stato eseguito il calcolo", orel, eer)
            Return False
        End If
        ' Several curves need a computed average before one of them can be chosen.
        If (dp.Portate.TrDati(ist, ida).CuNumero > 1 AndAlso _
            dp.Portate.TrDati(ist, ida).CdNumero <= 0) Then
            GeoPalo.SegnalaErroreRelMsg(Nome(True), "Non sono stati calcolati i valori medi", orel, eer)
            Return False
        End If

        Dim icuc As Integer, ccuc As Double
        Dim csi1 As Double, csi2 As Double

        ' Applicare coefficienti parziali:
        If (fsic.UsaFsProve) Then
            ' Test factors that are requested but have no coefficient pairs defined stop the
            ' calculation with an error.
            If (fsic.FsProve.NumeroCoppie <= 0) Then
                GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficienti di sicurezza non definiti", orel, eer)
                Return False
            End If
            If (dp.Portate.TrDati(ist, ida).CuNumero = 1) Then
                fsic.FsProve.CalcolaCsi(1, csi1, csi2)
            Else
                fsic.FsProve.CalcolaCsi(dp.Portate.TrDati(ist, ida).CuNumero, csi1, csi2)
            End If
            GeoPalo.CercaIndiceTr(dp, ist, ida, csi1, csi2, icuc, ccuc)
            dp.Portate.TrDati(ist, ida).IndiceCuC = icuc
            dp.Portate.TrDati(ist, ida).CoeffCuCProve = ccuc
        Else
            ' Without test factors, CercaIndiceTr still picks the curve, using xi = 1 for both the
            ' minimum and the mean.
            csi1 = 1
            csi2 = 1
            GeoPalo.CercaIndiceTr(dp, ist, ida, csi1, csi2, icuc, ccuc)
            dp.Portate.TrDati(ist, ida).IndiceCuC = icuc
            dp.Portate.TrDati(ist, ida).CoeffCuCProve = ccuc
        End If

        If (fsic.UsaFsPalo) Then
            ' The pile factor depends on the pile type. If UsaFsPalo is false it stays at the 1
            ' set above.
            dp.Portate.TrDati(ist, ida).CoeffCuCPalo = fsic.FsPalo.GammaTr(dp.Palo.Tipo)
        End If

        Dim icu As Integer, rc As Double

        If (orel IsNot Nothing) Then
            Dim udms As UMis.OpzTesto = UMis.OpzTesto.Predefinito
            Dim par As RelEParagrafo = New RelEParagrafo(orel.Relazione)
            With par
                If (fsic.UsaFsProve) Then
                    If (dp.Portate.TrDati(ist, ida).CuNumero = 1) Then
                        .Inserisci("La resistenza trasversale laterale calcolata vale ")
                        .Inserisci(dp.Portate.TrDati(ist, ida).Trc(0), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, udms)
                        ' The xi factor appears in the text only when both factors differ from 1.
                        ' The larger one is shown, labelled min when csi1 > csi2 and med
                        ' otherwise.
                        If (csi1 <> 1 AndAlso csi2 <> 1) Then
                            .Inserisci(". Si applica ")
                            .Inserisci("x", RelStileTes.RelCarTipo.Greco)
                            If (csi1 > csi2) Then
                                .Inserisci("min", RelStileTes.RelPosTesto.Pedice)
                                .Inserisci(String.Format("={0:N2}", csi1))
                            Else
                                .Inserisci("med", RelStileTes.RelPosTesto.Pedice)
                                .Inserisci(String.Format("={0:N2}", csi2))
                            End If
                        End If
                    Else
                        .Inserisci("Le resistenze trasversali laterali calcolate sono ")
                        For icu = 0 To dp.Portate.TrDati(ist, ida).CuNumero - 1
                            If (icu > 0) Then .Inserisci(", ")
                            .Inserisci(dp.Portate.TrDati(ist, ida).Trc(icu), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, udms.OpzioniNumero)
                        Next
                        .Inserisci(". Si sceglie il valore minore tra la resistenza trasversale minima e la resistenza trasversale media, applicando ")
                        .Inserisci("x", RelStileTes.RelCarTipo.Greco)
                        .Inserisci("min", RelStileTes.RelPosTesto.Pedice)
                        .Inserisci(String.Format("={0:N2}", csi1))
                        .Inserisci(" e ")
                        .Inserisci("x", RelStileTes.RelCarTipo.Greco)
                        .Inserisci("med", RelStileTes.RelPosTesto.Pedice)
                        .Inserisci(String.Format("={0:N2}", csi2))
                    End If
                End If
                If (fsic.UsaFsPalo) Then
                    .Inserisci(". Si applica ")
                    .Inserisci("g", RelStileTes.RelCarTipo.Greco)
                    .Inserisci("tr", RelStileTes.RelPosTesto.Pedice)
                    .Inserisci(String.Format("={0:N2}", fsic.FsPalo.GammaTr(dp.Palo.Tipo)))
                    .Inserisci(". ")
                End If
                .Inserisci("Resistenza trasversale di calcolo: ")
                ' The design value is the computed resistance divided by CoeffCuC. For example,
                ' 120 with CoeffCuC = 1.2 gives 100.
                rc = dp.Portate.TrDati(ist, ida).Trc / dp.Portate.TrDati(ist, ida).CoeffCuC
                GeoPalo.AggiungiTestoTr(rc, orel.UMConvenzioni, par, False, True)
            End With
        End If

        Return True

    End Function

#End Region

#Region " Descrizione, nomi, ecc... "

    ''' <summary> Controlla che le impostazioni degli strati con attriti laterali siano corrette. </summary>
    ''' <param name="aee">Ascoltatore degli errori e delle eccezioni.</param>
    ''' <returns>Numero di eventuali errori riscontrati.</returns>
    Public MustOverride Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
    ''' <summary>Controlla che le impostazioni degli strati con attriti laterali siano corrette. </summary>
    ''' <returns>Numero di eventuali errori riscontrati.</returns>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        Dim eee As New ErrAscoltaEccezione(Nothing, False)
        Return Controlla(eee)
    End Function

    ''' <summary> Imposta i dati dello strato in modo da avere la resistenza laterale nulla.</summary>
    ''' <param name="dp"> Dati del palo. </param>
    ''' <param name="ist">Indice dello strato di terreno (indice dello massimo inviluppo di strato).</param>
    ''' <param name="liv">Livello di resistenza da impostare.</param>
    ''' <remarks>I parametri saranno scelti a seconda della litologia dello strato. La litologia deve essere impostata nello strato prima di chiamare questa funzione.</remarks>
    Public MustOverride Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

    ''' <summary>Ottiene il nome del metodo di calcolo per la resistenza laterale trasversale.</summary>
    Public MustOverride Function Nome(ByVal ns As Boolean) As String

    ''' <summary> Descrizione del metodo per le relazioni. </summary>
    Public MustOverride Function Descrizione(ByVal ino As Boolean) As String

    ''' <summary>Controlla l'uguaglianza.</summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' The base compares by type only: any two methods are equal here. Derived classes narrow
        ' this to their own type.
        If (obj Is Nothing) Then Return False
        If (Not TypeOf obj Is GeoPaloMetTr) Then Return False
        Return True
    End Function

    ''' <summary>Controlla l'uguaglianza.</summary>
    Public Shared Operator =(ByVal a As GeoPaloMetTr, ByVal b As GeoPaloMetTr) As Boolean
        ' Nothing on the left equals only Nothing, so <> between two Nothing values gives False.
        If (a Is Nothing) Then Return (b Is Nothing)
        Return a.Equals(b)
    End Operator

    ''' <summary>Controlla la disuguaglianza.</summary>
    Public Shared Operator <>(ByVal a As GeoPaloMetTr, ByVal b As GeoPaloMetTr) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region " Interface ICloneable "

    ''' <summary> Crea una copia di questo metodo.</summary>
    ''' <returns>Copia di questo oggetto.</returns>
    Public MustOverride Function Clone() As GeoPaloMetTr

    ''' <summary> Crea una copia di questo metodo.</summary>
    ''' <returns>Copia di questo oggetto.</returns>
    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function

#End Region

#Region " Interface IXmlConvertibile "

    ''' <summary> Esporta il contenuto dell'oggetto in formato XML nel writer specificato. </summary>
    Public Overridable Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml

        ' The base writes only an empty element carrying the version. Derived classes nest it
        ' inside their own element.
        wrt.WriteStartElement("GeoPaloMetTr", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")
        wrt.WriteEndElement()

    End Sub

    ''' <summary> Importa il contenuto dell'oggetto dall'oggetto XmlReader specificato. </summary>
    Public Overridable Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml

        ' The reader must be on the element itself. The version must be its first attribute and
        ' exactly "1.0".
        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetTr" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetTr", rdr.LocalName)

        If Not (rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetTr", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetTr", rdr.Value)

        rdr.Skip()

    End Sub

    ''' <summary> Ottiene il nome dell'elemento xml che rappresenta questo oggetto. </summary>
    Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetTr"
        Else
            Return ns_prefix & ":" & "GeoPaloMetTr"
        End If

    End Function

#End Region

End Class

''' <summary>Resistenza laterale trasversale nulla. </summary>
<Serializable()> _
Public NotInheritable Class GeoPaloMetTrDisattivo
    Inherits GeoPaloMetTr

#Region " Proprietà "

    ''' <summary> Ottiene il nome del metodo di calcolo. </summary>
    Public Overloads Shared Function Nome() As String
        Return "Disattivo"
    End Function

    ''' <summary> Ottiene la descrizione del metodo di calcolo. </summary>
    Public Overloads Shared Function Descrizione() As String
        Return "Resistenza trasversale laterale disattivata."
    End Function

    ''' <summary> Descrizione del metodo in relazione. </summary>
    Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
        With New RelEParagrafo(rl)
            .Inserisci("Resistenza trasversale laterale disattivata.")
        End With
    End Sub

    ''' <summary> Stato di idoneità del metodo di calcolo in relazione a modalità di esecuzione.</summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
        Return Geo.MCalIndicazione.Indicato
    End Function

    ''' <summary> Stato di idoneità del metodo di calcolo in relazione a modalità di esecuzione.</summary>
    Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
        Return Geo.MCalIndicazione.Indicato
    End Function

#End Region

#Region " Costruttori "

    ''' <summary> Crea un metodo standard vuoto. </summary>
    Public Sub New()

    End Sub

    ''' <summary> Esegue la copia da un metodo trovato. </summary>
    ''' <param name="m">Metodo da copiare.</param>
    Public Sub New(ByVal m As GeoPaloMetTrDisattivo)
        MyBase.New(m)
    End Sub

#End Region

#Region " Calcolo "

    ''' <summary> Calcola la resistenza laterale unitaria di un palo in corrispondenza di un terreno attraversato. </summary>
    Protected Overrides Function CalcolaPl(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

        ' A negative stratum index means no series belongs to this quote, so nothing is written.
        ' Only curve 0 is zeroed, because this method always runs with mnc = 0, a single curve.
        If dp.QcStratoInd(iqc) >= 0 Then
            dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(0, iqc) = 0
            dp.Portate.TrDati(dp.QcStratoInd(iqc), ida).QcPlc(0, iqc) = 0
        End If

        ' The resistance is zero either way; only the report sentence depends on liquefaction.
        ' This method always returns True.
        If (Not dp.QcLiqOk(iqc)) Then
            If (rel IsNot Nothing) Then
                Dim par As RelEParagrafo
                par = New RelEParagrafo(rel.Relazione)
                par.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
            End If
            Return True
        End If

        If (rel IsNot Nothing) Then
            Dim par As RelEParagrafo
            par = New RelEParagrafo(rel.Relazione)
            par.Inserisci("La resistenza laterale trasversale è nulla.")
        End If

        Return True

    End Function

    ''' <summary>Calcola la resistenza trasversale laterale di un palo. </summary>
    Public Overrides Function CalcolaTr(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean
        Dim ida As Integer

        ' mnc = 0 requests one curve and no average. The three steps must run in order: Pl1
        ' creates and clears the series, Pl2 fills and integrates the curves, Pl3 picks the curve
        ' and the factors.
        ida = CalcolaTrConSommaPl1(dp, ist, Geo.MCalPaloTr.Disattiva, 0, fsic, orel, eer)

        ' A negative index means the stratum is not crossed, has no terrain, or lacks the required
        ' data.
        If (ida < 0) Then Return False

        If (Not CalcolaTrConSommaPl2(dp, ist, ida, fsic, orel, eer)) Then Return False

        Return CalcolaTrConSommaPl3(dp, ist, ida, fsic, orel, eer)

    End Function

#End Region

#Region " Descrizione, nomi, ecc... "

    ''' <summary>Stato di idoneità del metodo in relazione al palo e al terreno dati. </summary>
    ''' <param name="dp"> Dati del palo. </param>
    ''' <param name="ist">Indice dello strato di terreno (indice dello massimo inviluppo di strato).</param>
    ''' <param name="cdd"> Calcolo diretto dei dati (possibile solo con parametri, non con prove) .</param>
    ''' <param name="rl">Interfaccia per l'inserimento delle relazioni. Se nulla non sono fatte relazioni.</param>
    ''' <remarks>La funzione è chiamata prima di eseguire effettivamente il calcolo.</remarks>
    Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

        GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

        Dim ist2 As GeoTerreno = dp.StTerreno(ist)

        ' A stratum without terrain is reported as not suitable, numbered from 1 in the text.
        If (ist2 Is Nothing) Then
            GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
            Return Geo.MCalIndicazione.NonIndicato
        End If

        ' The overload is chosen by the runtime type of ClasseTerreno; both overloads return
        ' Indicato.
        Dim ind As Geo.MCalIndicazione = Indicato(dp.Palo.Tipo, ist2.ClasseTerreno)

        GeoPalo.AggiungiTestoRelIdoneita(ind, rl)

        Return ind

    End Function

    ''' <summary> Imposta i dati dello strato in modo da avere la resistenza laterale nulla.</summary>
    Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
        ' Nulla da fare
    End Sub

    ''' <summary>Ottiene il nome del metodo di calcolo per la resistenza laterale trasversale.</summary>
    Public Overrides Function Nome(ByVal ns As Boolean) As String
        ' ns = True returns the bare name; otherwise the name is wrapped in a sentence for the
        ' report.
        If (ns) Then Return Nome()
        Return String.Format("Metodo ""{0}"".", Nome())
    End Function

    ''' <summary>Descrizione del metodo per le relazioni,</summary>
    Public Overrides Function Descrizione(ByVal ino As Boolean) As String
        If (ino) Then
            Return Nome() & ". " & Descrizione()
        Else
            Return Descrizione()
        End If
    End Function

    ''' <summary>Controlla che le impostazioni degli strati con attriti laterali siano corrette. </summary>
    ''' <returns>Numero di eventuali errori riscontrati.</returns>
    Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
        ' There are no settings to check, so no errors are reported.
        Return 0
    End Function

    ''' <summary>Controlla l'uguaglianza. </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' This method has no settings, so any two instances are equal.
        If (Not MyBase.Equals(obj)) Then Return False
        If (obj Is Nothing) Then Return False
        If (Not TypeOf obj Is GeoPaloMetTrDisattivo) Then Return False
        Return True
    End Function

    ''' <summary>Controlla l'uguaglianza. </summary>
    Public Shared Operator =(ByVal a As GeoPaloMetTrDisattivo, ByVal b As GeoPaloMetTrDisattivo) As Boolean
        If (a Is Nothing) Then Return (b Is Nothing)
        Return a.Equals(b)
    End Operator

    ''' <summary>Controlla la disuguaglianza. </summary>
    Public Shared Operator <>(ByVal a As GeoPaloMetTrDisattivo, ByVal b As GeoPaloMetTrDisattivo) As Boolean
        Return Not (a = b)
    End Operator

#End Region

#Region " Interface ICloneable "

    ''' <summary>Crea una copia di questo metodo.</summary>
    ''' <returns>Copia di questo oggetto.</returns>
    Public Overloads Overrides Function Clone() As GeoPaloMetTr
        ' Copies through the copy constructor; there is no state to duplicate.
        Return New GeoPaloMetTrDisattivo(Me)
    End Function

#End Region

#Region " Interface IXmlConvertibile "

    ''' <summary> Esporta il contenuto dell'oggetto in formato XML nel writer specificato. </summary>
    Public Overloads Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)

        wrt.WriteStartElement("GeoPaloMetTrDisattivo", ns_uri)
        wrt.WriteAttributeString("versione", ns_uri, "1.0")

        MyBase.ConvertiInXml(wrt, ns_uri)

        wrt.WriteEndElement()

    End Sub

    ''' <summary> Importa il contenuto dell'oggetto dall'oggetto XmlReader specificato. </summary>
    Public Overloads Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)

        If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetTrDisattivo" Then Throw New ErrXmlConvNomeElementoException("GeoPaloMetTrDisattivo", rdr.LocalName)

        If Not (rdr.MoveToFirstAttribute() AndAlso rdr.LocalName = "versione") Then Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetTrDisattivo", "versione")
        If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetTrDisattivo", rdr.Value)

        ' Returns from the attribute to the element so that Depth and Read refer to the element.
        rdr.MoveToElement()
        Dim md As Integer = rdr.Depth : rdr.Read()

        ' An element with no children ends here and the base element is not read.
        If rdr.Depth <= md Then Exit Sub

        While True
            If rdr.NodeType <> Xml.XmlNodeType.Element Then
                rdr.Read()
            Else
                ' The first child element is passed to the base reader; XmlEsciDaElemento then
                ' leaves the outer element at depth md.
                MyBase.ConvertiDaXml(rdr, ns_uri)

                XmlConv.XmlEsciDaElemento(rdr, md)
                Exit While
            End If
            If rdr.Depth <= md Then Exit While
        End While

    End Sub

    ''' <summary> Ottiene il nome dell'elemento xml che rappresenta questo oggetto. </summary>
    Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String

        If String.IsNullOrEmpty(ns_prefix) Then
            Return "GeoPaloMetTrDisattivo"
        Else
            Return ns_prefix & ":" & "GeoPaloMetTrDisattivo"
        End If

    End Function

#End Region

End Class
