Imports MideVan.XmlConv
Imports MideVan.Geo

''' <summary>
''' Classe base per la specificazione del metodo di calcolo della portata laterale
''' </summary>
<Serializable> _
Public MustInherit Class GeoPaloMetQs
	Implements System.ICloneable, IErrAutoDiagnosi, IXmlConvertibile

	'*** N.B. Questa classe e le classi derivate sono un ibrido fra classe e insieme di impostazioni

	''' <summary>Costruttore di default</summary>
	Public Sub New()
	End Sub

	''' <summary>Costruttore di copia</summary>
	Public Sub New(ByVal m As GeoPaloMetQs)
	End Sub

	''' <summary>
	''' Calcola il valore della portata laterale alla quota indicata
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ida">Indice della portata da calcolare</param>
	''' <param name="iqc">Indice delle diverse quote di calcolo</param>
	''' <param name="fsic">Fattori di sicurezza da applicare[=Nothing: nessuno]</param>
	''' <param name="orel">Opzioni di creazione del testo della relazione[=Nothing: nessun testo]</param>
	''' <param name="eer">Ascoltatore degli errori riscontrati nell'esecuzione [non nothing]</param>
	''' <returns>Valore di True in caso di successo</returns>
	Protected MustOverride Function CalcolaFs(ByVal dp As GeoDatiPalo, _
		ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
		ByVal orel As GeoPalo.OpzRelazione, _
		ByVal eer As IErrAscoltatoreEsteso) As Boolean

	''' <summary>
	''' Calcola il valore della portata laterale del palo
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ist">Strato di interesse</param>
	''' <param name="fsic">Fattori di sicurezza da applicare[=Nothing: nessuno]</param>
	''' <param name="orel">Opzioni di creazione del testo della relazione[=Nothing: nessun testo]</param>
	''' <param name="eer">Ascoltatore degli errori riscontrati nell'esecuzione [non nothing]</param>
	''' <returns>Valore di True in caso di successo</returns>
	Public MustOverride Function CalcolaQs(ByVal dp As GeoDatiPalo, _
		ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
		ByVal orel As GeoPalo.OpzRelazione, _
		ByVal eer As IErrAscoltatoreEsteso) As Boolean

	''' <summary>
	''' Imposta nel calcolo della portata laterale il valore di default per la smobilitazione dell'odometrica
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ist">Strato interessato</param>
	''' <param name="liv">Valore approssimativo del livello di tensione del terreno in esame</param>
	Public MustOverride Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

	''' <summary>
	''' Calcola il valore della portata laterale alla quota indicata
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ida">Indice della portata da calcolare</param>
	''' <param name="iqc">Indice delle diverse quote di calcolo</param>
	''' <param name="fsic">Fattori di sicurezza da applicare[=Nothing: nessuno]</param>
	''' <param name="orel">Opzioni di creazione del testo della relazione[=Nothing: nessun testo]</param>
	''' <returns>Valore di True in caso di successo o se il risultato è stato scartato per la stratigrafia</returns>
	Protected Function CalcolaFs(ByVal dp As GeoDatiPalo, _
		ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
		ByVal orel As GeoPalo.OpzRelazione) As Boolean
		' Errors from this overload go to Err.PattumieraErroriEsteso, not to a caller's
		' listener.
		Return CalcolaFs(dp, ida, iqc, fsic, orel, Err.PattumieraErroriEsteso)
	End Function

	''' <summary>
	''' Calcola il valore della portata laterale del palo
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ist">Strato di interesse</param>
	''' <param name="fsic">Fattori di sicurezza da applicare[=Nothing: nessuno]</param>
	''' <param name="orel">Opzioni di creazione del testo della relazione[=Nothing: nessun testo]</param>
	''' <returns>Valore di True in caso di successo</returns>
	Public Function CalcolaQs(ByVal dp As GeoDatiPalo, _
		ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
		ByVal orel As GeoPalo.OpzRelazione) As Boolean
		' Errors from this overload go to Err.PattumieraErroriEsteso, not to a caller's
		' listener.
		Return CalcolaQs(dp, ist, fsic, orel, Err.PattumieraErroriEsteso)
	End Function

	''' <summary>
	''' Imposta nel calcolo della portata laterale il valore di default per la smobilitazione dell'odometrica
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ida">Indice della portata da calcolare</param>
	''' <param name="ist">Strato di interesse</param>
	''' <param name="fsic">Fattori di sicurezza da applicare [=Nothing: nessuno]</param>
	''' <returns>Valore di True in caso di successo</returns>
	Protected Function CalcolaSDMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo _
	) As Boolean
		' Errors from this overload go to Err.PattumieraErroriEsteso, not to a caller's
		' listener.
		Return CalcolaSDMobil(dp, ida, ist, fsic, Err.PattumieraErroriEsteso)
	End Function

	''' <summary>
	''' Determina se il metodo sarà utilizzato nel calcolo della portata laterale del palo
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ist">Strato interessato</param>
	''' <param name="cdd">=True: utilizzo deciso; =False: utilizzo indeciso</param>
	Public Function Indicato(ByVal dp As GeoDatiPalo, _
		ByVal ist As Integer, ByVal cdd As Boolean _
		) As MCalIndicazione
		' No report text is written, because rl is Nothing.
		Return Indicato(dp, ist, cdd, Nothing)
	End Function

	''' <summary>
	''' Imposta nel calcolo della portata laterale il valore di default per la smobilitazione dell'odometrica
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ida">Indice della portata da calcolare</param>
	''' <param name="ist">Strato di interesse</param>
	''' <param name="fsic">Fattori di sicurezza da applicare [=Nothing: nessuno]</param>
	''' <param name="eer">Ascoltatore degli errori riscontrati nell'esecuzione [non nothing]</param>
	''' <returns>Valore di True in caso di successo</returns>
	Protected Overridable Function CalcolaSDMobil(ByVal dp As GeoDatiPalo, ByVal ida As Integer, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
		ByVal eer As IErrAscoltatoreEsteso) As Boolean
		Dim sdm As Double = 0
		Dim i As Integer

		' With no soil in the stratum, or a soil category not listed, the value stays 0.
		If Not dp.StTerreno(ist) Is Nothing Then
			Select Case dp.StTerreno(ist).Tipo
				Case TipoTerreno.Terreno
					Select Case dp.StTerreno(ist).ClasseTerreno.Categoria
						Case GeoClasseTerreno.SUCategoria.TerraAGranaGrossa
							sdm = fsic.SDsMobilNon(dp.Palo.Tipo)
						Case GeoClasseTerreno.SUCategoria.TerraAGranaFine, GeoClasseTerreno.SUCategoria.TerraAltamenteOrganica
							sdm = fsic.SDsMobilCoe(dp.Palo.Tipo)
					End Select
				Case TipoTerreno.Roccia
					sdm = fsic.SDsMobilRoc(dp.Palo.Tipo)
			End Select
		End If

		' Every curve gets the same value, for both SDc and SDt.
		For i = 0 To dp.Portate.QsDati(ist, ida).CuNumero - 1
			dp.Portate.QsDati(ist, ida).SDc(i) = sdm
			dp.Portate.QsDati(ist, ida).SDt(i) = sdm
		Next

		Return True
	End Function

	''' <summary>
	''' Determina se il metodo sarà utilizzato nel calcolo della portata laterale del palo
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ist">Strato interessato</param>
	''' <param name="cdd">=True: utilizzo deciso; =False: utilizzo indeciso</param>
	''' <param name="rl">Relazione cui aggiungere il messaggio</param>
	Public Overridable Function Indicato(ByVal dp As GeoDatiPalo, _
		ByVal ist As Integer, ByVal cdd As Boolean, _
		ByVal rl As IRelInsElementi _
		) As MCalIndicazione
		' The default is NonIndicato. A method is offered only when a derived class overrides
		' this.
		Return MCalIndicazione.NonIndicato
	End Function

	''' <summary>
	''' Controlla la presenza di dati sufficienti per eseguire il calcolo della portata laterale 
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ida">Indice della portata</param>
	''' <param name="iqc">Indice della quota</param>
	''' <param name="mnc">Tipo dati necessari per il calcolo [0: Nessuno; 1: Coe, Phi; 2: Su; 3: NSPT; 4: qc; 5: Qu]</param>
	''' <param name="orel">Opzioni di relazione [=Nothing: nessuno]</param>
	''' <returns>Valore di True in caso di successo</returns>
	Protected Function ControllaDatiPerQs(ByVal dp As GeoDatiPalo, _
		ByVal ida As Integer, ByVal iqc As Integer, _
		ByVal mnc As Integer, _
		ByVal orel As GeoPalo.OpzRelazione, _
		ByVal eer As IErrAscoltatoreEsteso _
		) As Boolean
		Dim nck As Integer

		' The index is tested first, so QcStrato is never indexed with a negative value.
		If (iqc < 0) OrElse (dp.QcStrato(iqc) Is Nothing) Then
			GeoPalo.SegnalaErroreRelMsg(Nome(True), "terreno non presente alla quota indicata", orel, eer)
			Return False
		End If
		Dim trr As GeoTerreno = dp.QcStrato(iqc)
		nck = 0
		Select Case mnc
			Case 0
				nck = 1
			Case 1
				nck = Math.Min(trr.CoeNumero, trr.FiNumero)
			Case 2
				nck = trr.SuNumero
			Case 3
				nck = dp.ProvaSPTNumero
			Case 4
				nck = dp.ProvaCPTNumero
			Case 5
				nck = trr.QuNumero
		End Select
		' The required data count must match the number of curves of this entry. Type 0
		' requires exactly one curve.
		If nck <= 0 OrElse dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero <> nck Then
			GeoPalo.SegnalaErroreRelMsg(Nome(True), "numero di curve di calcolo errato", orel, eer)
			Return False
		End If

		Return True
	End Function

       ''' <summary>
       ''' Calcola la portata totale in alcuni casi di somma 
       ''' </summary>
       ''' <param name="dp">Dati di calcolo</param>
       ''' <param name="ist">Strato corrente</param>
       ''' <param name="mc">Modello di calcolo</param>
       ''' <param name="mnc">Tipo dati necessari [0: Nessuno; 1: Coe, Phi; 2: Su; 3: NSPT; 4: qc; 5: Qu]</param>
       ''' <param name="fsic">Fattori di sicurezza da applicare[=Nothing: nessuno]</param>
       ''' <param name="orel">Opzioni di creazione del testo della relazione[Nothing: nessun testo]</param>
       ''' <param name="eer">Ascoltatore degli errori riscontrati nell'esecuzione[non Nothing]</param>
       ''' <returns>Indice litostratigrafico della portata appena creata, - 1 in caso di errore</returns>
       Protected Function CalcolaQsConSommaFs1(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
           ByVal mc As MCalPaloQs, ByVal mnc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
           ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Integer
           Dim ida As Integer, ipi As Integer, ipf As Integer
           Dim qcd As Integer, naz As Integer
           Dim trr As GeoTerreno

           ' The method heading is written before any check, so the report names the method even
           ' when the stratum is rejected below.
           If Not orel Is Nothing Then
               Dim paragr As New RelEParagrafo(orel.Relazione)

               paragr.Inserisci("Metodo ")

               GeoPalo.AggiungiTestoMetodo(Me.Nome(True), paragr, True)

               paragr.Inserisci(" per il calcolo della portata laterale.")
           End If

           ' Fills ipi and ipf with the first and last station the pile crosses in this stratum.
           ' False means the pile does not cross it.
           If dp.StIndiciPaloFusto(ist, ipi, ipf) = False Then
               If Not orel Is Nothing Then
                   Dim paragr As New RelEParagrafo(orel.Relazione)
                   paragr.Inserisci("Questo strato di terreno non è attraversato dal palo.")
               End If
               Return -1
           End If

           trr = dp.StTerreno(ist)
           If trr Is Nothing Then
               GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "terreno non presente in questo strato", orel, eer)
               Return -1
           End If

           'Numero delle quote di calcolo per questo strato
           qcd = 0
           ' The number of curves equals the number of available data sets of the required kind.
           ' With type 0 there is always exactly one curve, and no soil data are needed.
           Select Case mnc
               Case 0
                   qcd = 1
               Case 1
                   qcd = Math.Min(trr.CoeNumero, trr.FiNumero)
                   If qcd <= 0 Then
                       If Not orel Is Nothing Then
                           Dim paragr As New RelEParagrafo(orel.Relazione)
                           paragr.Inserisci("Non sono definite coppie di valori coesione efficace-angolo di resistenza al taglio, necessarie per il calcolo.")
                       End If
                       Return -1
                   End If
               Case 2
                   qcd = trr.SuNumero
                   If qcd <= 0 Then
                       If Not orel Is Nothing Then
                           Dim paragr As New RelEParagrafo(orel.Relazione)
                           paragr.Inserisci("Non sono definiti valori di resistenza al taglio non drenata, necessari per il calcolo.")
                       End If
                       Return -1
                   End If
               Case 3
                   qcd = dp.ProvaSPTNumero
                   If qcd <= 0 Then
                       If Not orel Is Nothing Then
                           Dim paragr As New RelEParagrafo(orel.Relazione)
                           paragr.Inserisci("Non sono definite prove SPT, necessarie per il calcolo.")
                       End If
                       Return -1
                   End If
               Case 4
                   qcd = dp.ProvaCPTNumero
                   If qcd <= 0 Then
                       If Not orel Is Nothing Then
                           Dim paragr As New RelEParagrafo(orel.Relazione)
                           paragr.Inserisci("Non sono definite prove CPT, necessarie per il calcolo.")
                       End If
                       Return -1
                   End If
               Case 5
                   qcd = trr.QuNumero
                   If qcd <= 0 Then
                       If Not orel Is Nothing Then
                           Dim paragr As New RelEParagrafo(orel.Relazione)
                           paragr.Inserisci("Non sono definiti valori di resistenza a compressione monoassiale, necessari per il calcolo.")
                       End If
                       Return -1
                   End If
           End Select

           'Numero delle quote di calcolo per questa portata
           naz = 0
           ' One extra entry is requested only when there are two or more curves.
           ' CalcolaQsConSommaFs3 rejects more than one curve without averaged entries.
           If qcd > 1 Then naz = 1

           'Creazione portata serie con metodo del prevalente
           ' da utilizzare solo sulle qc progressive
           ida = dp.Portate.QsAggiungi(ist, mc, qcd, naz, False)

           'Azzera le sommatorie
           If ida >= 0 Then dp.Portate.QsDati(ist, ida).AzzeraPortate()

           'Scrive la stazione alla quale si esegue il calcolo della portata
           If Not orel Is Nothing Then
               Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
               ' Integer division gives the middle station. Example: ipi 4 and ipf 9 give 6.
               Dim ic As Integer = (ipi + ipf) \ 2

               Dim paragr As New RelEParagrafo(orel.Relazione)
               paragr.Inserisci("Il palo attraversa questo strato da quota ")
               paragr.Inserisci(dp.QcZ(ipi).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
               paragr.Inserisci(" a quota ")
               paragr.Inserisci(dp.QcZ(ipf).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
               paragr.Inserisci(". Segue il calcolo alla quota intermedia di ")
               paragr.Inserisci(dp.QcZ(ic).Coordinata, UMisConvenzioni.Tipologia.Lunghezze, orel.UMConvenzioni, opt)
               paragr.Inserisci(".")

               ' Runs only to write report text for the mid station. Its return value is ignored,
               ' and its errors go to Err.PattumieraErroriEsteso, not to eer. The numbers it
               ' writes are recomputed for every station in CalcolaQsConSommaFs2.
               Me.CalcolaFs(dp, ida, ic, fsic, orel, Err.PattumieraErroriEsteso)
           End If

           Return ida
       End Function


	''' <summary>
	''' Calcola la portata totale in alcuni casi di somma 
	''' </summary>
       ''' <param name="dp">Dati di calcolo</param>
       ''' <param name="ist">Strato corrente</param>
       ''' <param name="ida">portata da aggiornare</param>
       ''' <param name="fsic">Fattori di sicurezza da applicare[=Nothing: nessuno]</param>
       ''' <param name="orel">Opzioni di creazione del testo della relazione[Nothing: nessun testo]</param>
       ''' <param name="eer">Ascoltatore degli errori riscontrati nell'esecuzione[non Nothing]</param>
       ''' <returns>Valore di True in caso di successo</returns>
	Protected Function CalcolaQsConSommaFs2(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
           ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
           ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso _
           ) As Boolean
		Dim inizio As Integer = dp.Portate.QsDati(ist, ida).QcIndice0
		Dim fine As Integer = dp.Portate.QsDati(ist, ida).QcIndice1

		Dim i, j, s As Integer
		Dim d1, d2, d10, d20, p10, p20, p11, p21, v11, v21, ms, d, vt, vb, vlt, vlb, sp As Double
		Dim k As Integer, o As Integer

	    For i = inizio To fine
	        ' No report options are passed, so the per-station pass writes no text. Any
	        ' failure at one station stops the whole calculation.
	        If Not Me.CalcolaFs(dp, ida, i, fsic, Nothing, eer) Then Return False
		Next
		' Must run after the per-station loop and before the averaging, because the averaging
		' reads the SDc and SDt values that this call writes for each curve.
		If Not Me.CalcolaSDMobil(dp, ida, ist, fsic) Then Return False

		'calcola la media
		If dp.Portate.QsDati(ist, ida).CuNumero > 0 AndAlso dp.Portate.QsDati(ist, ida).CdNumero > 0 Then
			' The averaged values are stored in slot CuNumero, just after the last per-test
			' curve (slots 0 to CuNumero-1).
			s = dp.Portate.QsDati(ist, ida).CuNumero
			For i = inizio To fine
				' Reset first, because the slot is used as a running sum before the division.
				dp.Portate.QsDati(ist, ida).QcFsc(s, i) = 0
				dp.Portate.QsDati(ist, ida).QcFst(s, i) = 0
				For j = 0 To dp.Portate.QsDati(ist, ida).CuNumero - 1
					dp.Portate.QsDati(ist, ida).QcFsc(s, i) _
						+= dp.Portate.QsDati(ist, ida).QcFsc(j, i)
					dp.Portate.QsDati(ist, ida).QcFst(s, i) _
						+= dp.Portate.QsDati(ist, ida).QcFst(j, i)
				Next
				' Plain arithmetic mean over the curves. Example: three curves with 30, 45 and
				' 60 at a station give 45.
				dp.Portate.QsDati(ist, ida).QcFsc(s, i) /= dp.Portate.QsDati(ist, ida).CuNumero
				dp.Portate.QsDati(ist, ida).QcFst(s, i) /= dp.Portate.QsDati(ist, ida).CuNumero
			Next
			' The SD values are averaged the same way, after CalcolaSDMobil has written them
			' for every curve.
			dp.Portate.QsDati(ist, ida).SDc(s) = 0
			dp.Portate.QsDati(ist, ida).SDt(s) = 0
			For j = 0 To dp.Portate.QsDati(ist, ida).CuNumero - 1
				dp.Portate.QsDati(ist, ida).SDc(s) += dp.Portate.QsDati(ist, ida).SDc(j)
				dp.Portate.QsDati(ist, ida).SDt(s) += dp.Portate.QsDati(ist, ida).SDt(j)
			Next
			dp.Portate.QsDati(ist, ida).SDc(s) /= dp.Portate.QsDati(ist, ida).CuNumero
			dp.Portate.QsDati(ist, ida).SDt(s) /= dp.Portate.QsDati(ist, ida).CuNumero
		End If

		'calcola l'integrale
		For k = 0 To dp.Portate.QsDati(ist, ida).CuNumero + dp.Portate.QsDati(ist, ida).CdNumero - 1
			'valore di attrito laterale unitario sui pali
			vt = 0 : vb = 0
			'diamenti del palo e spessori del tratto
			d1 = dp.QcDiamPaloQsc(inizio) : d2 = 0 : d10 = dp.QcDiamPaloQst(inizio) : d20 = 0
			' Start values at the first station of the range. When the first and last station
			' indexes are equal, the inner loop never runs and both results stay 0.
			p10 = dp.Portate.QsDati(ist, ida).QcFsc(k, inizio) : p20 = 0 : p11 = dp.Portate.QsDati(ist, ida).QcFst(k, inizio) : p21 = 0
			For o = inizio + 1 To fine
				d2 = dp.QcDiamPaloQsc(o)
				d20 = dp.QcDiamPaloQst(o)
				p20 = dp.Portate.QsDati(ist, ida).QcFsc(k, o)
				p21 = dp.Portate.QsDati(ist, ida).QcFst(k, o)
				' Station coordinates decrease as the index grows, so the previous coordinate
				' minus the current one is the positive thickness of the segment. A zero or
				' negative thickness, as at a repeated station, is skipped below, but its
				' values still carry forward to the next segment.
				sp = dp.QcZ(o - 1).Coordinata - dp.QcZ(o).Coordinata
				If sp > Double.Epsilon Then
					'area di attrito laterale: m^2
					v11 = 0.5 * (d1 + d2) * Math.PI * sp
					v21 = 0.5 * (d10 + d20) * Math.PI * sp
					'valore medio di attrito laterale: kPa
					ms = 0.5 * (p10 + p20)
					d = 0.5 * (p11 + p21)
					vlt = ms * v11
					vlb = d * v21
					vt += vlt
					vb += vlb
				End If
				' The upper end of the next segment is this segment's lower end.
				d1 = d2
				d10 = d20
				p10 = p20
				p11 = p21
			Next
			'risultato
			dp.Portate.QsDati(ist, ida).Qsc(k) = vt
			dp.Portate.QsDati(ist, ida).Qst(k) = vb
		Next
		'fatto
		Return True
	End Function

	''' <summary>
	''' Calcola la portata totale in alcuni casi di somma 
	''' </summary>
       ''' <param name="dp">Dati di calcolo</param>
       ''' <param name="ist">Strato corrente</param>
       ''' <param name="ida">portata da aggiornare</param>
       ''' <param name="fsic">Fattori di sicurezza da applicare[=Nothing: nessuno]</param>
       ''' <param name="orel">Opzioni di creazione del testo della relazione[Nothing: nessun testo]</param>
       ''' <param name="eer">Ascoltatore degli errori riscontrati nell'esecuzione[non Nothing]</param>
       ''' <returns>Valore di True in caso di successo</returns>
	Protected Function CalcolaQsConSommaFs3(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
           ByVal ida As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
           ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso _
           ) As Boolean
		Dim qsc As Double, qst As Double
		Dim qsct As Double, qstt As Double
		Dim dc As Integer, dt As Integer

		' Neutral values (no index, factors 1) are set before the checks, so an early return
		' leaves no factors from an earlier run.
		dp.Portate.QsDati(ist, ida).IndiceCuC = -1
		dp.Portate.QsDati(ist, ida).CoeffCuCProve = 1
		dp.Portate.QsDati(ist, ida).CoeffCuCPalo = 1
		dp.Portate.QsDati(ist, ida).IndiceCuT = -1
		dp.Portate.QsDati(ist, ida).CoeffCuTProve = 1
		dp.Portate.QsDati(ist, ida).CoeffCuTPalo = 1

		If dp.Portate.QsDati(ist, ida).CuNumero <= 0 Then
			GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Non è stato eseguito il calcolo", orel, eer)
			Return False
		End If
		' With more than one curve, the choice between minimum and mean needs the averaged
		' entry written by CalcolaQsConSommaFs2.
		If (dp.Portate.QsDati(ist, ida).CuNumero > 1 AndAlso dp.Portate.QsDati(ist, ida).CdNumero <= 0) Then
			GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Non sono stati calcolati i valori medi", orel, eer)
			Return False
		End If

		If fsic.UsaFsProve Then
			If fsic.FsProve.NumeroCoppie <= 0 Then
				GeoPalo.SegnalaErroreRelMsg(Me.Nome(True), "Coefficienti di sicurezza non definiti", orel, eer)
				Return False
			End If

			If dp.Portate.QsDati(ist, ida).CuNumero = 1 Then
				' The test-count factors come back in qstt and qsct. The report text below
				' prints qstt as the "min" factor and qsct as the "med" factor.
				fsic.FsProve.CalcolaCsi(1, qstt, qsct)
			Else
				fsic.FsProve.CalcolaCsi(dp.Portate.QsDati(ist, ida).CuNumero, qstt, qsct)
			End If
			GeoPalo.CercaIndiceQs(dp, ist, ida, qstt, qsct, dc, qsc, dt, qst)
			dp.Portate.QsDati(ist, ida).IndiceCuC = dc
			dp.Portate.QsDati(ist, ida).CoeffCuCProve = qsc
			dp.Portate.QsDati(ist, ida).IndiceCuT = dt
			dp.Portate.QsDati(ist, ida).CoeffCuTProve = qst
		Else
			' Without test factors, both are 1, so CercaIndiceQs still runs and stores an
			' index and coefficients.
			qstt = 1 : qsct = 1
			GeoPalo.CercaIndiceQs(dp, ist, ida, qstt, qsct, dc, qsc, dt, qst)
			dp.Portate.QsDati(ist, ida).IndiceCuC = dc
			dp.Portate.QsDati(ist, ida).CoeffCuCProve = qsc
			dp.Portate.QsDati(ist, ida).IndiceCuT = dt
			dp.Portate.QsDati(ist, ida).CoeffCuTProve = qst
		End If

		If fsic.UsaFsPalo Then
			' Pile factors are chosen by pile type and stored separately from the test
			' factors.
			dp.Portate.QsDati(ist, ida).CoeffCuCPalo = fsic.FsPalo.GammaS(dp.Palo.Tipo)
			dp.Portate.QsDati(ist, ida).CoeffCuTPalo = fsic.FsPalo.GammaSt(dp.Palo.Tipo)
		End If

		If Not orel Is Nothing Then
			Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
			Dim paragr As New RelEParagrafo(orel.Relazione)

			If fsic.UsaFsProve Then
				If dp.Portate.QsDati(ist, ida).CuNumero = 1 Then
					paragr.Inserisci("La portata laterale calcolata vale ")
					paragr.Inserisci(dp.Portate.QsDati(ist, ida).Qsc(0), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opt)
					paragr.Inserisci(" (")
					paragr.Inserisci(dp.Portate.QsDati(ist, ida).Qst(0), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opt)
					paragr.Inserisci(")")
					' A factor is shown only when both differ from 1, and only the larger of
					' the two is printed.
					If qstt <> 1 AndAlso qsct <> 1 Then
						paragr.Inserisci(". Si applica ")
						paragr.Inserisci("x", RelStileTes.RelCarTipo.Greco)
						If qstt > qsct Then
							paragr.Inserisci("min", RelStileTes.RelPosTesto.Pedice)
							paragr.Inserisci(String.Format("={0:N2}", qstt))
						Else
							paragr.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
							paragr.Inserisci(String.Format("={0:N2}", qsct))
						End If
					End If
				Else
					paragr.Inserisci("Le portate laterali calcolate sono ")
					For i As Integer = 0 To dp.Portate.QsDati(ist, ida).CuNumero - 1
						If i > 0 Then paragr.Inserisci(", ")
						paragr.Inserisci(dp.Portate.QsDati(ist, ida).Qsc(i), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opt.OpzioniNumero)
						paragr.Inserisci(" (")
						paragr.Inserisci(dp.Portate.QsDati(ist, ida).Qst(i), UMisConvenzioni.Tipologia.Forze, orel.UMConvenzioni, opt)
						paragr.Inserisci(")")
					Next
					paragr.Inserisci(". Si sceglie il valore minore tra la portata minima e la portata media, applicando ")
					paragr.Inserisci("x", RelStileTes.RelCarTipo.Greco)
					paragr.Inserisci("min", RelStileTes.RelPosTesto.Pedice)
					paragr.Inserisci(String.Format("={0:N2}", qstt))
					paragr.Inserisci(" e ")
					paragr.Inserisci("x", RelStileTes.RelCarTipo.Greco)
					paragr.Inserisci("med", RelStileTes.RelPosTesto.Pedice)
					paragr.Inserisci(String.Format("={0:N2}", qsct))
				End If
			End If

			If fsic.UsaFsPalo Then
				paragr.Inserisci(". Si applicano ")
				paragr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
				paragr.Inserisci("s", RelStileTes.RelPosTesto.Pedice)
				paragr.Inserisci(String.Format("={0:N2} e ", fsic.FsPalo.GammaS(dp.Palo.Tipo)))
				paragr.Inserisci("g", RelStileTes.RelCarTipo.Greco)
				paragr.Inserisci("st", RelStileTes.RelPosTesto.Pedice)
				paragr.Inserisci(String.Format("={0:N2}", fsic.FsPalo.GammaSt(dp.Palo.Tipo)))
				paragr.Inserisci(". ")
			End If

			paragr.Inserisci("Portate di calcolo: ")
			' The four locals are reused here for report values only. The factor values they
			' held before are no longer needed.
			qsc = dp.Portate.QsDati(ist, ida).Qsc / dp.Portate.QsDati(ist, ida).CoeffCuC
			qsct = dp.Portate.QsDati(ist, ida).SDc
			qst = dp.Portate.QsDati(ist, ida).Qst / dp.Portate.QsDati(ist, ida).CoeffCuT
			qstt = dp.Portate.QsDati(ist, ida).SDt
			GeoPalo.AggiungiTestoQs(qsc, qsct, qst, qstt, orel.UMConvenzioni, paragr, False, True)
		End If

		'Ok, fatto 
		Return True
	End Function

	''' <summary>
	''' Nome del metodo
	''' </summary>
	''' <param name="ns">True - nome assoluto; False - nome relativo</param>
	Public MustOverride Function Nome(ByVal ns As Boolean) As String

	''' <summary>
	''' Descrizione del metodo
	''' </summary>
	''' <param name="ino">Se true visualizza anche il nome</param>
	Public MustOverride Function Descrizione(ByVal ino As Boolean) As String

	''' <summary>
	''' Controllo generale della coerenza delle impostazioni
	''' </summary>
	''' <param name="aee">Classe di ascolto delle segnalazioni di errore</param>
	Public MustOverride Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla

	''' <summary>
	''' Controllo generale della coerenza delle impostazioni
	''' </summary>
	Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
		Dim aee As New ErrAscoltaEccezione(Nothing, False)
		' Each call creates a new ErrAscoltaEccezione listener.
		Return Controlla(aee)
	End Function

	''' <summary>
	''' Duplica gli elementi dell'oggetto specificato
	''' </summary>
	Public MustOverride Function Clone() As GeoPaloMetQs

	''' <summary>
	''' Duplica gli elementi dell'oggetto specificato
	''' </summary>
	Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
		Return Clone()
	End Function

	''' <summary>
	''' Controllo per l'uguaglianza del contenuto
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		' The base has no settings, so any two GeoPaloMetQs instances are equal here. Derived
		' classes narrow this by type.
		If obj Is Nothing Then Return False
		If (TypeOf obj Is GeoPaloMetQs) = False Then Return False
		Return True
	End Function

	''' <summary>
	''' Controllo per l'uguaglianza del contenuto
	''' </summary>
	Public Shared Operator =(ByVal a As GeoPaloMetQs, ByVal b As GeoPaloMetQs) As Boolean
		' Nothing on the left gives False even when b is also Nothing. So Nothing = Nothing is
		' False, and Nothing <> Nothing is True.
		If a Is Nothing Then Return False 'Presuppone b non nothing
		Return a.Equals(b)
	End Operator
	''' <summary>
	''' Controllo per la disuguaglianza del contenuto
	''' </summary>
	Public Shared Operator <>(ByVal a As GeoPaloMetQs, ByVal b As GeoPaloMetQs) As Boolean
		' Defined through =, so it inherits the same handling of Nothing.
		Return ((a = b) = False)
	End Operator

	''' <summary>
	''' Converte l'oggetto in XML
	''' </summary>
	Public Overridable Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiInXml
		' The base writes only an empty element with its version. Derived classes write it
		' nested inside their own element.
		wrt.WriteStartElement("GeoPaloMetQs", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		wrt.WriteEndElement()
	End Sub

	''' <summary>
	''' Imposta l'oggetto seguendo la specifica XML
	''' </summary>
	Public Overridable Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String) Implements IXmlConvertibile.ConvertiDaXml
		If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQs" Then
			Throw New ErrXmlConvNomeElementoException("GeoPaloMetQs", rdr.LocalName)
		End If
		' The version must be the first attribute of the element. Any other attribute order is
		' rejected.
		If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then
			Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQs", "versione")
		End If
		If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQs", rdr.Value)
		rdr.Skip()
	End Sub

	''' <summary>
	''' Nome dell'elemento XML generato
	''' </summary>
	Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
		' Example: the prefix "g" gives "g:GeoPaloMetQs". Nothing or an empty prefix gives the
		' bare name.
		If String.IsNullOrEmpty(ns_prefix) = True Then
			Return "GeoPaloMetQs"
		Else
			Return ns_prefix & ":" & "GeoPaloMetQs"
		End If
	End Function

End Class

''' <summary>
''' Specifica: metodo disattivato
''' </summary>
<Serializable> _
Public NotInheritable Class GeoPaloMetQsDisattivo
	Inherits GeoPaloMetQs

	''' <summary>Nome del metodo</summary>
	Public Overloads Shared Function Nome() As String
		Return "Disattivo"
	End Function

	''' <summary>Descrizione del metodo</summary>
	Public Overloads Shared Function Descrizione() As String
		Return "Portata laterale disattivata."
	End Function

	''' <summary>Descrizione del metodo</summary>
	Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)
		Dim paragrafo As New RelEParagrafo(rl)
		paragrafo.Inserisci("Portata laterale disattivata.")
	End Sub

	''' <summary>
	''' Determina se il metodo sarà utilizzato nel calcolo della portata laterale
	''' </summary>
	''' <param name="ms">Tipo del palo</param>
	''' <param name="ct">Tipo di terreno</param>
	Public Overloads Shared Function Indicato(ByVal ms As ModEsecPalo, ByVal ct As GeoClasseTerreno) As MCalIndicazione
		Return MCalIndicazione.Indicato
	End Function

	''' <summary>
	''' Determina se il metodo sarà utilizzato nel calcolo della portata laterale
	''' </summary>
	''' <param name="ms">Tipo del palo</param>
	''' <param name="ct">Tipo di roccia</param>
	Public Overloads Shared Function Indicato(ByVal ms As ModEsecPalo, ByVal ct As GeoClasseRoccia) As MCalIndicazione
		Return MCalIndicazione.NonIndicato
	End Function

	''' <summary>
	''' Costruttore di default
	''' </summary>
	Public Sub New()
	End Sub

	''' <summary>
	''' Costruttore di copia
	''' </summary>
	Public Sub New(ByVal m As GeoPaloMetQsDisattivo)
		MyBase.New(m)
	End Sub

	''' <summary>
	''' Calcola il valore della portata laterale alla quota indicata
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ida">Indice della portata da calcolare</param>
	''' <param name="iqc">Indice delle diverse quote di calcolo</param>
	''' <param name="fsic">Fattori di sicurezza da applicare[=Nothing: nessuno]</param>
       ''' <param name="rel">Opzioni di creazione del testo della relazione[=Nothing: nessun testo]</param>
	''' <param name="eer">Ascoltatore degli errori riscontrati nell'esecuzione [non nothing]</param>
	''' <returns>Valore di True in caso di successo</returns>
	Protected Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, _
		ByVal ida As Integer, ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
		ByVal rel As GeoPalo.OpzRelazione, _
		ByVal eer As IErrAscoltatoreEsteso) As Boolean
           ' A negative stratum index means the station lies in no stratum. Only curve 0 is
           ' written, since this method always uses one curve.
           If dp.QcStratoInd(iqc) >= 0 Then
               dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc) = 0
               dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(0, iqc) = 0
           End If
           ' The liquefied case stores the same zero as the normal case. Only the report text
           ' differs, and both return True.
           If dp.QcLiqOk(iqc) = False Then
               If Not rel Is Nothing Then
                   Dim paragrafo As New RelEParagrafo(rel.Relazione)
                   paragrafo.Inserisci( _
                       "Il terreno è soggetto a liquefazione, " & _
                       "si assume pertanto resistenza nulla." _
                       )
               End If
               Return True
           End If
		If Not rel Is Nothing Then
			Dim paragrafo As New RelEParagrafo(rel.Relazione)
			paragrafo.Inserisci("L'attrito laterale fra palo e terreno è nullo.")
		End If
		Return True
	End Function

	''' <summary>
	''' Calcola il valore della portata laterale del palo
	''' </summary>
       ''' <param name="dp">Dati di calcolo</param>
       ''' <param name="ist">Strato di interesse</param>
       ''' <param name="fsic">Fattori di sicurezza da applicare[=Nothing: nessuno]</param>
       ''' <param name="orel">Opzioni di creazione del testo della relazione[=Nothing: nessun testo]</param>
       ''' <param name="eer">Ascoltatore degli errori riscontrati nell'esecuzione [non nothing]</param>
       ''' <returns>Valore di True in caso di successo</returns>
	Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal fsic As GeoPalo.OpzCalcolo, ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

		' Type 0 needs no soil data and always produces one curve.
		Dim ida As Integer = CalcolaQsConSommaFs1(dp, ist, MCalPaloQs.Disattiva, 0, fsic, orel, eer)
           If ida < 0 Then Return False

		If Me.CalcolaQsConSommaFs2(dp, ist, ida, fsic, orel, eer) = False Then Return False

		Return Me.CalcolaQsConSommaFs3(dp, ist, ida, fsic, orel, eer)
	End Function

	''' <summary>
	''' Determina se il metodo sarà utilizzato nel calcolo della portata laterale del palo
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ist">Strato interessato</param>
	''' <param name="cdd">=True: utilizzo deciso; =False: utilizzo indeciso</param>
	''' <param name="rl">Relazione cui aggiungere il messaggio</param>
	Public Overrides Function Indicato( _
		ByVal dp As GeoDatiPalo, _
		ByVal ist As Integer, ByVal cdd As Boolean, _
		ByVal rl As IRelInsElementi _
		) As MCalIndicazione
		GeoPalo.AggiungiTestoRelMetodo(Me.Nome(True), rl) 'non importante che sia o meno La prima istruzione
		Dim trr As GeoTerreno = dp.StTerreno(ist)
		If trr Is Nothing Then
			GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
			Return MCalIndicazione.NonIndicato
		End If
		' The class passed here is a GeoClasseTerreno, so the soil overload is used, and it
		' always returns Indicato.
		Dim ii As MCalIndicazione = Indicato(dp.Palo.Tipo, trr.ClasseTerreno)
		GeoPalo.AggiungiTestoRelIdoneita(ii, rl)
		Return ii
	End Function

	''' <summary>
	''' Imposta nel calcolo della portata orizzontale il valore di default per la smobilitazione dell'odometrica
	''' </summary>
	''' <param name="dp">Dati di calcolo</param>
	''' <param name="ist">Strato interessato</param>
	''' <param name="liv">Valore approssimativo del livello di tensione del terreno in esame</param>
	Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)

	End Sub

	''' <summary>
	''' Nome del metodo
	''' </summary>
	''' <param name="ns">True - nome assoluto; False - nome relativo</param>
	Public Overrides Function Nome(ByVal ns As Boolean) As String
		If ns = True Then
			' True gives the bare name, "Disattivo". False gives it wrapped as Metodo
			' "Disattivo".
			Return Nome()
		Else
			Return String.Format("Metodo ""{0}"".", Nome())
		End If
	End Function

	''' <summary>
	''' Descrizione del metodo
	''' </summary>
	''' <param name="ino">Se true visualizza anche il nome</param>
	Public Overrides Function Descrizione(ByVal ino As Boolean) As String
		If ino Then
			Return Nome() & ". " & Descrizione()
		Else
			Return Descrizione()
		End If
	End Function

	''' <summary>
	''' Controllo generale della coerenza delle impostazioni
	''' </summary>
	''' <param name="aee">Classe di ascolto delle segnalazioni</param>
	Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer
		Return 0
	End Function

	''' <summary>
	''' Duplica gli elementi dell'oggetto specificato
	''' </summary>
	Public Overrides Function Clone() As GeoPaloMetQs
		Return New GeoPaloMetQsDisattivo(Me)
	End Function

	''' <summary>
	''' Controllo per l'uguaglianza del contenuto
	''' </summary>
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		' The base check already rejects Nothing and types outside GeoPaloMetQs.
		If MyBase.Equals(obj) = False Then Return False
		If obj Is Nothing Then Return False
		If (TypeOf obj Is GeoPaloMetQsDisattivo) = False Then Return False
		Return True
	End Function

	''' <summary>
	''' Controllo per l'uguaglianza del contenuto
	''' </summary>
	Public Shared Operator =(ByVal a As GeoPaloMetQsDisattivo, ByVal b As GeoPaloMetQsDisattivo) As Boolean
		If a Is Nothing Then Return False 'Presuppone b non nothing
		Return a.Equals(b)
	End Operator
	''' <summary>
	''' Controllo per la disuguaglianza del contenuto
	''' </summary>
	Public Shared Operator <>(ByVal a As GeoPaloMetQsDisattivo, ByVal b As GeoPaloMetQsDisattivo) As Boolean
		Return ((a = b) = False)
	End Operator

	''' <summary>
	''' Converte l'oggetto in XML
	''' </summary>
	Public Overrides Sub ConvertiInXml(ByVal wrt As System.Xml.XmlWriter, ByVal ns_uri As String)
		wrt.WriteStartElement("GeoPaloMetQsDisattivo", ns_uri)
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		' The base element is written as the only child, which is the layout ConvertiDaXml
		' expects.
		MyBase.ConvertiInXml(wrt, ns_uri)
		wrt.WriteEndElement()
	End Sub

	''' <summary>
	''' Imposta l'oggetto seguendo la specifica XML
	''' </summary>
	Public Overrides Sub ConvertiDaXml(ByVal rdr As System.Xml.XmlReader, ByVal ns_uri As String)
		If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsDisattivo" Then
			Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsDisattivo", rdr.LocalName)
		End If
		If rdr.MoveToFirstAttribute = False OrElse rdr.LocalName <> "versione" Then
			Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsDisattivo", "versione")
		End If
		If rdr.Value <> "1.0" Then Throw New ErrXmlConvVersioneException("GeoPaloMetQsDisattivo", rdr.Value)
		' Returns from the attribute to the element, so Depth below is the element's own
		' depth.
		rdr.MoveToElement()
		Dim rt As Integer = rdr.Depth
		rdr.Read()
		' An element with no children ends the read here, leaving the base settings untouched.
		If rdr.Depth <= rt Then Return
		Do
			If rdr.NodeType = Xml.XmlNodeType.Element Then
				'legge un elemento
				MyBase.ConvertiDaXml(rdr, ns_uri)
				'esce se alla fine dell'elemento
				XmlEsciDaElemento(rdr, rt)
				' Only one child element is read.
				Exit Do
			Else
				'passa oltre
				rdr.Read()
			End If
			If rdr.Depth <= rt Then Exit Do
		Loop
	End Sub

	''' <summary>
	''' Nome dell'elemento XML generato
	''' </summary>
	Public Overloads Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) = True Then
			Return "GeoPaloMetQsDisattivo"
		Else
			Return ns_prefix & ":" & "GeoPaloMetQsDisattivo"
		End If
	End Function

End Class
