Option Strict On
Option Explicit On

Imports System.Xml
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.CompilerServices

''' <summary>
''' Metodo statico per il calcolo della portata laterale di un palo in terreni coesivi definita da
''' <see cref="GeoPaloMetQs"/>.
''' </summary>
''' 
''' <remarks>
''' Derivata da <see cref="GeoPaloMetQs"/>.
''' </remarks>
<Serializable()> _
Public NotInheritable Class GeoPaloMetQsBeta
	Inherits GeoPaloMetQs

#Region " Definizione metodo "
	''' <summary>
	''' Enumerazione delle modalita' di calcolo della resistenza laterale nei terreni coesivi.
	''' </summary>
	<Serializable()> _
	Public Enum MetodoBeta
		Utente = 0 ' Valori utente
		Burland = 1 ' definito in [1] e [2]
	End Enum
#End Region

#Region " Metodo statico funzionali "
	''' <summary>
	''' Nome del metodo.
	''' </summary>
	''' 
	''' <returns>
	''' Stringa del tipo: "Beta".
	''' </returns>
	''' 
	''' <remarks></remarks>
	Public Overloads Shared Function Nome() As String
		Return "Beta"
	End Function

	''' <summary>
	''' Descrizione del metodo.
	''' </summary>
	''' 
	''' <returns>
	''' Stringa di descrizione.
	''' </returns>
	''' 
	''' <remarks></remarks>
	Public Overloads Shared Function Descrizione() As String
		Return "Metodo per terreni coesivi, in termini di tensioni efficaci. " & _
			"Questo metodo e' applicabile a terreni coesivi, per pali infissi o trivellati, secondo la correlazione scelta."
	End Function

	''' <summary>
	''' Descrizione del metodo in relazione di calcolo.
	''' </summary>
	''' 
	''' <param name="rl">Relazione in cui aggiungere la descrizione.</param>
	''' 
	Public Overloads Shared Sub Descrizione(ByVal rl As IRelInsElementi)

		Dim rs As New RelEParagrafo(rl)
		rs.Inserisci("L'attrito laterale è valutato in termini di tensioni efficaci, in funzione di un " & _
			 "coefficiente di spinta orizzontale K e dell'angolo di attrito palo-terreno ")
		' Letters in the Greek style print as symbols. This "d" is the pile-soil angle named just
		' before it.
		rs.Inserisci("d", RelStileTes.RelCarTipo.Greco)
		rs.Inserisci(". Il valore di K dipende dalla natura del terreno e dal metodo di installazione del palo, " & _
								 "come indicato da molti Autori (Burland 1973, Flaate e Selnes 1977, Fleming 1985).")
		rs.Inserisci(" Questo metodo e' applicabile a terreni coesivi, per pali infissi o trivellati.")

		RelFormula(rl)

	End Sub

	Private Shared Sub RelFormula(ByVal rl As IRelInsElementi)

		Dim rp As New RelEParagrafo()

		Dim rt As New RelTesto
		rt.Stringa = "f"
		rp.Inserisci(rt)
		rt = New RelTesto
		rt.Stringa = "s,lim"
		' Every piece that sets Stile calls StileCrea first, and each styled piece is a new
		' RelTesto.
		rt.StileCrea()
		rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
		rp.Inserisci(rt)

		rt = New RelTesto
		rt.Stringa = " = K "
		rp.Inserisci(rt)

		rt = New RelTesto
		rt.Stringa = "s"
		rt.StileCrea()
		rt.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
		rp.Inserisci(rt)

		rt = New RelTesto
		rt.Stringa = "'"
		rp.Inserisci(rt)

		rt = New RelTesto
		rt.Stringa = "v0"
		rt.StileCrea()
		rt.Stile.Posizione = RelStileTes.RelPosTesto.Pedice
		rp.Inserisci(rt)

		rt = New RelTesto
		rt.Stringa = " tan"
		rp.Inserisci(rt)

		rt = New RelTesto
		rt.Stringa = "d"
		rt.StileCrea()
		rt.Stile.CarTipo = RelStileTes.RelCarTipo.Greco
		rp.Inserisci(rt)

		rl.Aggiungi(rp)

	End Sub

	''' <summary>
	''' Indica se il metodo e' applicabile in funzione delle caratteristiche dei pali.
	''' </summary>
	''' 
	''' <param name="ms">Modo di esecuzione del palo.</param>
	''' <param name="ct">Descrizione del terreno.</param>
	''' 
	''' <returns>Indicatore di validita'</returns>
	''' 
	''' <remarks></remarks>
	Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseTerreno) As Geo.MCalIndicazione
		' Only fine-grained soils qualify. Driven, bored and CFA piles are indicated, micropiles
		' and screwed piles call for caution, and everything else is not indicated.
		Select Case ct.Categoria
			Case GeoClasseTerreno.SUCategoria.TerraAGranaFine
				Select Case ms
					Case Geo.ModEsecPalo.Infisso
						Return Geo.MCalIndicazione.Indicato
					Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
						Return Geo.MCalIndicazione.Indicato
					Case Geo.ModEsecPalo.Micropalo, Geo.ModEsecPalo.Avvitato
						Return Geo.MCalIndicazione.Cautela
					Case Else
						Return Geo.MCalIndicazione.NonIndicato
				End Select

			Case Else
				Return Geo.MCalIndicazione.NonIndicato
		End Select
	End Function

	''' <summary>
	''' Indica se il metodo e' applicabile in funzione delle caratteristiche dei pali.
	''' </summary>
	''' 
	''' <param name="ms">Modo di esecuzione del palo.</param>
	''' <param name="ct">Descrizione del terreno.</param>
	''' 
	''' <returns>Indicatore di validita'</returns>
	''' 
	''' <remarks></remarks>
	Public Overloads Shared Function Indicato(ByVal ms As Geo.ModEsecPalo, ByVal ct As GeoClasseRoccia) As Geo.MCalIndicazione
		' Rock is never indicated for this method.
		Return Geo.MCalIndicazione.NonIndicato
	End Function

	''' <summary>
	''' Determina il coefficiente di spinta in base all'angolo di attrito palo-terreno.
	''' </summary>
	''' 
	''' <param name="delta">Angolo di attrito palo-terreno </param>
	''' <param name="k">Coefficiente di spinta</param>
	''' 
	''' <returns>Coefficiente di spinta</returns>
	''' 
	''' <remarks>
	''' Il coefficiente di spinta non dovrebbe essere superiore al valore a riposo K0.
	''' Per il Jaky (que in Poulos M. Davis vale 0.4-0.5)
	''' </remarks>
	Public Overloads Shared Function CalcolaBetaGen(ByVal delta As Double, ByVal k As Double) As Double
		' Delta is taken in degrees and converted to radians. Beta = k·tan(delta): with the
		' default 34° and 0.44, tan(34°) ≈ 0.6745, so beta ≈ 0.297.
		Return k * Math.Tan(delta * Math.PI / 180.0)
	End Function


	Public Overloads Shared Function CalcolaBetaBurland(ByVal fi As Double, ByVal k0 As Double, _
						ByVal mes As Geo.ModEsecPalo) As Double

		Dim k As Double = 0.0
		Select Case mes
			Case Geo.ModEsecPalo.Infisso, Geo.ModEsecPalo.Avvitato
				k = k0

			Case Geo.ModEsecPalo.Trivellato, Geo.ModEsecPalo.ElicaContinua
				' Bored and continuous-flight-auger piles take the mean of 1 and K0. With K0 =
				' 0.44 this gives k = 0.72, which is above K0 whenever K0 < 1.
				k = 0.5 * (1.0 + k0)

			' Any other installation mode, micropiles included, falls back to K0, as driven and
			' screwed piles do.
			Case Else
				k = k0
		End Select
		' Burland uses the soil friction angle fi directly as the pile-soil angle.
		Return CalcolaBetaGen(fi, k)
	End Function


#End Region

#Region " Membri privati "
	Private m_mb As MetodoBeta 'identificativo del metodo di calcolo o valore del terreno
	Private m_mb0d As Double 'angolo di attrito terreno (angolo)
	Private m_mb0k As Double 'coefficiente di spinta orizzontale (-)
#End Region

#Region " Costruttori "
	Public Sub New()
		' Burland is the default. 34° and 0.44 are kept as user values in case the mode is
		' switched to user.
		Me.New(GeoPaloMetQsBeta.MetodoBeta.Burland, 34, 0.44)
	End Sub

	''' <summary>
	''' Costruttore completo.
	''' </summary>
	''' 
	Public Sub New(ByVal mb As MetodoBeta, ByVal mb0d As Double, ByVal mb0k As Double)
		m_mb = mb
		m_mb0d = mb0d
		m_mb0k = mb0k
	End Sub

	''' <summary>
	''' Costruttore per copia.
	''' </summary>
	''' 
	Public Sub New(ByVal m As GeoPaloMetQsBeta)
		' Only the copy constructor passes state to the base class.
		MyBase.New(m)
		m_mb = m.m_mb
		m_mb0d = m.m_mb0d
		m_mb0k = m.m_mb0k
	End Sub
#End Region

#Region " Proprieta' "

	''' <summary>
	''' Tipologia di metodo da utilizzare.
	''' </summary>
	''' <remarks></remarks>
	Public Property MetBeta() As MetodoBeta
		Get
			Return m_mb
		End Get
		Set(ByVal Value As MetodoBeta)
			m_mb = Value
		End Set
	End Property

	''' <summary>
	''' Angolo di attrito utente.
	''' </summary>
	''' <remarks></remarks>
	Public Property MetBeta0Delta() As Double
		Get
			Return m_mb0d
		End Get
		Set(ByVal Value As Double)
			m_mb0d = Value
		End Set
	End Property

	''' <summary>
	''' Coefficiente di spinta utente coefficiente deformazione.
	''' </summary>
	''' <remarks></remarks>
	Public Property MetBeta0K() As Double
		Get
			Return m_mb0k
		End Get
		Set(ByVal Value As Double)
			m_mb0k = Value
		End Set
	End Property

#End Region

#Region " Metodi Protetti "

	Protected Overloads Overrides Function CalcolaFs(ByVal dp As GeoDatiPalo, ByVal ida As Integer, _
					ByVal iqc As Integer, ByVal fsic As GeoPalo.OpzCalcolo, _
					ByVal rel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

		' Results are zeroed first. Every later early return then leaves zeros in place of values
		' from a previous run, but only when the layer index is valid (>= 0).
		If dp.QcStratoInd(iqc) >= 0 Then
			For i As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
				dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = 0
				dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = 0
			Next
		End If

		Select Case m_mb
			Case MetodoBeta.Utente
				' The 0/1 passed here must match the one passed to CalcolaQsConSommaFs1 in
				' CalcolaQs for the same method.
				If Not ControllaDatiPerQs(dp, ida, iqc, 0, rel, eer) Then
					Return False
				End If

			Case MetodoBeta.Burland
				If Not ControllaDatiPerQs(dp, ida, iqc, 1, rel, eer) Then
					Return False
				End If

			' An unknown method value, for example one read from XML, fails here with the results
			' already zeroed.
			Case Else
				Return False
		End Select

		' A liquefiable layer is not an error. It returns True with the zero resistances written
		' above.
		If Not dp.QcLiqOk(iqc) Then
			If Not rel Is Nothing Then
				Dim rs As New RelEParagrafo(rel.Relazione)
				rs.Inserisci("Il terreno è soggetto a liquefazione, si assume pertanto resistenza nulla.")
			End If
			Return True
		End If

		' One effective vertical stress serves every value i. Only beta changes between the
		' values.
		Dim v As Double = dp.QcTensSigma1v(iqc)

		Dim b(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1) As Double
		Dim qf, qfs As Double
		For i As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
			' Determinazione del parametro Beta
			b(i) = 0.0

			Select Case m_mb
				Case MetodoBeta.Utente
					' In user mode beta does not depend on the soil, so every value i gets the
					' same beta.
					b(i) = CalcolaBetaGen(m_mb0d, m_mb0k)

				Case MetodoBeta.Burland
					Dim tsp As GeoTerreno = dp.QcStrato(iqc)
					' Fi(i) is read for every i below CuNumero, so the layer must hold at least
					' that many friction angles.
					Dim fid As Double = tsp.Fi(i)
					' With soil factors the corrected angle replaces the characteristic one. The
					' report subscript ("d" or "k") follows the same flag, so keep the two in
					' step.
					If fsic.UsaFsTerreno Then
						fid = fsic.FsTerreno.FiCorretto(tsp.Fi(i))
					End If
					' The corrected angle feeds both K0 and the tangent, so the soil factor acts
					' twice on beta.
					Dim k0d As Double = Geo.K0Jaky(fid, tsp.OCR, 0.5)
					b(i) = CalcolaBetaBurland(fid, k0d, dp.Palo.Tipo)
			End Select

			' rottura alla "base" dello strato
			qf = b(i) * v ' qc per cu
			' Tension resistance is the compression value scaled by QsCoeffTraz.
			qfs = qf * fsic.QsCoeffTraz ' qc resistente per cu
			dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(i, iqc) = qf
			dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFst(i, iqc) = qfs
		Next

		If Not rel Is Nothing Then
			Dim opn As UMis.OpzTesto = UMis.OpzTesto.Predefinito
			Dim rs As New RelEParagrafo(rel.Relazione)
			rs.Inserisci("L'attrito laterale è valutato proporzionalmente alla tensione orizzontale efficace " & _
			"del terreno a contatto del palo, ottenuta moltiplicando la tensione verticale efficace ")
			rs.Inserisci("s", RelStileTes.RelCarTipo.Greco)
			rs.Inserisci("'")
			rs.Inserisci("v", RelStileTes.RelPosTesto.Pedice)
			rs.Inserisci(" = ")
			rs.Inserisci(v, UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opn)
			rs.Inserisci(", per un coefficiente di spinta ")
			rs.Inserisci("b", RelStileTes.RelCarTipo.Greco)
			Select Case m_mb
				Case MetodoBeta.Utente
					rs.Inserisci(", ricavato dall'angolo di attrito palo-terreno e dal coefficiente di spinta orizzontale. ")
				Case MetodoBeta.Burland
					rs.Inserisci(", ricavato dall'angolo di resistenza al taglio ")
					' "j" in the Greek style is the shear-resistance angle symbol.
					rs.Inserisci("j", RelStileTes.RelCarTipo.Greco)
					rs.Inserisci("'")
					If fsic.UsaFsTerreno Then
						rs.Inserisci("d", RelStileTes.RelPosTesto.Pedice)
					Else
						rs.Inserisci("k", RelStileTes.RelPosTesto.Pedice)
					End If
					rs.Inserisci(". ")
			End Select

			' A single value is printed inline with its beta. Several values get two separate
			' lists.
			If dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero = 1 Then
				rs.Inserisci("b", RelStileTes.RelCarTipo.Greco)
				rs.Inserisci(String.Format(" = {0:N3}", b(0)))
				rs.Inserisci(". L'attrito laterale calcolato vale ")
				rs.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(0, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opn)
				rs.Inserisci(".")
			Else
				rs.Inserisci(String.Format("I {0} valori di ", dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero))
				rs.Inserisci("b", RelStileTes.RelCarTipo.Greco)
				rs.Inserisci(" calcolati sono ")
				For j As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
					If j > 0 Then
						rs.Inserisci(", ")
					End If
					rs.Inserisci(String.Format(" = {0:N3}", b(j)))
				Next
				rs.Inserisci(".")

				rs = New RelEParagrafo(rel.Relazione)
				rs.Inserisci("I valori di attrito laterale calcolati sono: ")
				For j As Integer = 0 To dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).CuNumero - 1
					If j > 0 Then
						rs.Inserisci(", ")
					End If
					' Each value is printed as a number only, and the unit symbol is added once
					' after the list.
					rs.Inserisci(dp.Portate.QsDati(dp.QcStratoInd(iqc), ida).QcFsc(j, iqc), UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opn.OpzioniNumero)
				Next
				rs.Inserisci(" ")
				rs.Inserisci(UMisConvenzioni.Tipologia.Tensioni, rel.UMConvenzioni, opn.OpzioniSimbolo)
				rs.Inserisci(".")
			End If

		End If

		Return True

	End Function

#End Region

#Region " Metodi "

	''' <summary>
	''' Eseguie il calcolo della portata laterale mobilizzata.
	''' </summary>
	''' 
	''' <param name="dp">Caratteristiche del palo.</param>
	''' <param name="ist">Strato geotecnico.</param>
	''' <param name="fsic">Fattori di incertezza.</param>
	''' <param name="orel">Opzioni di relazione.</param>
	''' <param name="eer">Ascoltatore degli errori.</param>
	''' 
	''' <returns>Indicatore di validita' metodo.</returns>
	''' 
	''' <remarks></remarks>
	Public Overrides Function CalcolaQs(ByVal dp As GeoDatiPalo, ByVal ist As Integer, _
					ByVal fsic As GeoPalo.OpzCalcolo, _
					ByVal orel As GeoPalo.OpzRelazione, ByVal eer As IErrAscoltatoreEsteso) As Boolean

		' Determina resistenza caso 1
		Dim iqc As Integer = -1
		' This Select has no Else, so an unknown method leaves iqc at -1 and the method returns
		' False.
		Select Case m_mb
			Case MetodoBeta.Utente
				iqc = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.MetodoBeta, 0, fsic, orel, eer)

			Case MetodoBeta.Burland
				iqc = CalcolaQsConSommaFs1(dp, ist, Geo.MCalPaloQs.MetodoBeta, 1, fsic, orel, eer)
		End Select

		If iqc < 0 Then
			Return False
		End If

		' The three stages run in this order on the same iqc. A failed stage stops the ones after
		' it.
		If Not CalcolaQsConSommaFs2(dp, ist, iqc, fsic, orel, eer) Then
			Return False
		End If

		Return CalcolaQsConSommaFs3(dp, ist, iqc, fsic, orel, eer)

	End Function

	''' <summary>
	''' Indica se il metodo e' applicabile in funzione delle caratteristiche dello strato.
	''' </summary>
	''' 
	''' <param name="dp">Caratteristiche del palo.</param>
	''' <param name="ist">Indice dello strato geotecnico associato.</param>
	''' <param name="cdd">Indica se e' richiesta la generazione dei dati di default.</param>
	''' <param name="rl">Relazione di commento.</param>
	''' 
	''' <returns>Indicatore di validita'</returns>
	''' 
	''' <remarks></remarks>
	Public Overrides Function Indicato(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal cdd As Boolean, ByVal rl As IRelInsElementi) As Geo.MCalIndicazione

		' The method name goes into the report first, so every later message appears under it.
		GeoPalo.AggiungiTestoRelMetodo(Nome(True), rl)

		Dim ind As Geo.MCalIndicazione
		Dim c As GeoTerreno = dp.StTerreno(ist)
		If c Is Nothing Then
			GeoPalo.AggiungiTestoRelErrore(String.Format("Terreno non definito per lo strato {0}.", ist + 1), rl)
			Return Geo.MCalIndicazione.NonIndicato
		End If

		' Only loose soils qualify. Any other material is rejected before the class check.
		If c.Tipo <> Geo.TipoTerreno.Terreno Then
			GeoPalo.AggiungiTestoRelErrore("Metodo applicabile solo ai terreni sciolti.", rl)
			Return Geo.MCalIndicazione.NonIndicato
		End If

		' The suitability text is written before the friction-angle check. When defaults are
		' requested and no angles exist, the result becomes NonIndicato after that text.
		ind = Indicato(dp.Palo.Tipo, c.ClasseTerreno)
		GeoPalo.AggiungiTestoRelIdoneita(ind, rl)
		If cdd AndAlso c.FiNumero <= 0 Then
			GeoPalo.AggiungiTestoRelErrore("Non sono definiti valori di angolo di resistenza al taglio.", rl)
			Return Geo.MCalIndicazione.NonIndicato
		End If

		Return ind

	End Function

	''' <summary>
	''' Imposta i valori del metodo.
	''' </summary>
	''' 
	''' <param name="dp">Caratteristiche del palo.</param>
	''' <param name="ist">Indice dello strato geotecnico associato.</param>
	''' <param name="liv">Livello di robustezza.</param>
	''' 
	''' <remarks></remarks>
	Public Overrides Sub Imposta(ByVal dp As GeoDatiPalo, ByVal ist As Integer, ByVal liv As Util.Scala5Valori)
		' The arguments are ignored. The user values are set to 0, so switching to user mode
		' afterwards gives beta = 0 until they are set again.
		m_mb = MetodoBeta.Burland
		m_mb0d = 0.0
		m_mb0k = 0.0
	End Sub

	''' <summary>
	''' Nome del metodo parametrico.
	''' </summary>
	''' <param name="ns">Indica se definire il nome in forma semplice (tipo "Beta").</param>
	'''
	''' <returns>Stringa contenete il nome.</returns>
	''' 
	''' <remarks></remarks>
	Public Overrides Function Nome(ByVal ns As Boolean) As String
		If ns Then
			Return Nome()
		Else
			Return String.Format("Metodo ""{0}"".", Nome())
		End If
	End Function

	''' <summary>
	''' Descrizione del metodo parametrico.
	''' </summary>
	''' <param name="ino">Indica se definire la descrizione come modulo indipendente.</param>
	''' 
	''' <returns>Stringa di descrizione.</returns>
	''' 
	''' <remarks></remarks>
	Public Overrides Function Descrizione(ByVal ino As Boolean) As String
		If ino Then
			Return "Metodo " & Nome() & ". " & Descrizione()
		Else
			Return Descrizione()
		End If
	End Function

	''' <summary>
	''' Esegue il controllo di validita' del metodo.
	''' </summary>
	''' 
	''' <param name="aee">Ascoltatore degli errori.</param>
	''' 
	''' <returns>Numero di errori riscontrati.</returns>
	''' 
	''' <remarks></remarks>
	Public Overrides Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer

		Dim err_counter As Integer = aee.NumeroErrori

		' User values are checked whatever method is selected. Angles from 0 to 90 inclusive pass.
		If m_mb0d < 0 OrElse m_mb0d > 90.0 Then
			GeoPalo.SegnalaErroreRelMsg(Nome(True), "Angolo di attrito utente non valido", Nothing, aee)
		End If

		If m_mb0k < 0 Then
			GeoPalo.SegnalaErroreRelMsg(Nome(True), "Coefficiente di spinta utente non valido", Nothing, aee)
		End If
		' Only the errors added by this call are counted, not the listener's earlier total.
		Return aee.NumeroErrori - err_counter

	End Function

	''' <summary>
	''' Clona l'oggetto
	''' </summary>
	''' 
	''' <returns>Copia dell'oggetto</returns>
	''' 
	''' <remarks></remarks>
	Public Overrides Function Clone() As GeoPaloMetQs
		Return New GeoPaloMetQsBeta(Me)
	End Function

#End Region

#Region " Supporto Condivisione "

	Public Overrides Function Equals(ByVal obj As System.Object) As Boolean
		' Base-class equality is checked first, before the Nothing and type checks.
		If Not MyBase.Equals(obj) Then
			Return False
		End If

		' If parameter is nothing then return false
		If obj Is Nothing Then
			Return False
		End If

		If Not TypeOf obj Is GeoPaloMetQsBeta Then
			Return False
		End If

		Dim gmq As GeoPaloMetQsBeta = CType(obj, GeoPaloMetQsBeta)

		' Confronta tipo

		If m_mb <> gmq.m_mb Then
			Return False
		End If

		' Confronto dati 
		If m_mb0d <> gmq.m_mb0d Then
			Return False
		End If

		If m_mb0k <> gmq.m_mb0k Then
			Return False
		End If
		Return True

	End Function

	Public Shared Operator =(ByVal a As GeoPaloMetQsBeta, ByVal b As GeoPaloMetQsBeta) As Boolean
		' A Nothing left operand equals only a Nothing right operand, so Nothing <> Nothing is
		' False.
		If a Is Nothing Then
			Return b Is Nothing
		End If
		Return a.Equals(b)
	End Operator

	Public Shared Operator <>(ByVal a As GeoPaloMetQsBeta, ByVal b As GeoPaloMetQsBeta) As Boolean
		Return Not (a = b)
	End Operator

	Public Overrides Sub ConvertiInXml(ByVal wrt As XmlWriter, ByVal ns_uri As String)

		' The element name and attribute names must match ConvertiDaXml and NomeElementoXml.
		wrt.WriteStartElement("GeoPaloMetQsBeta", ns_uri)

		' Numero di versione
		wrt.WriteAttributeString("versione", ns_uri, "1.0")

		' Serializzazione delle proprieta'

		wrt.WriteAttributeString("mb", ns_uri, XmlConvert.ToString(CInt(m_mb)))
		wrt.WriteAttributeString("mb0d", ns_uri, XmlConvert.ToString(m_mb0d))
		wrt.WriteAttributeString("mb0k", ns_uri, XmlConvert.ToString(m_mb0k))

		' File di riferimento per metodi classe base
		MyBase.ConvertiInXml(wrt, ns_uri)

		wrt.WriteEndElement() ' GeoPaloMetQsBeta

	End Sub

	Public Overrides Sub ConvertiDaXml(ByVal rdr As XmlReader, ByVal ns_uri As String)

		If rdr.NodeType <> XmlNodeType.Element OrElse rdr.LocalName <> "GeoPaloMetQsBeta" Then
			Throw New ErrXmlConvNomeElementoException("GeoPaloMetQsBeta", rdr.LocalName)
		End If

		' Legge gli attributi
		If Not rdr.MoveToFirstAttribute() OrElse rdr.LocalName <> "versione" Then
			Throw New ErrXmlConvAttributoMancanteException("GeoPaloMetQsBeta", "versione")
		End If

		If rdr.Value <> "1.0" Then
			Throw New ErrXmlConvVersioneException("GeoPaloMetQsBeta", rdr.Value)
		End If

		' Unknown attributes are skipped, and missing ones keep their current values, the
		' constructor defaults on a new object.
		Do While rdr.MoveToNextAttribute()
			Select Case rdr.LocalName
				Case "mb"
					' The integer is cast to the enum without a range check.
					m_mb = CType(XmlConvert.ToInt32(rdr.Value), MetodoBeta)

				Case "mb0d"
					m_mb0d = XmlConvert.ToDouble(rdr.Value)

				Case "mb0k"
					m_mb0k = XmlConvert.ToDouble(rdr.Value)

			End Select
		Loop

		' Imposta il lettore sull'elemento
		rdr.MoveToElement()
		Dim depth As Integer = rdr.Depth

		' An empty element ends here, so base-class data is read only from child elements.
		rdr.Read()
		If rdr.Depth <= depth Then
			Exit Sub
		End If

		' Legge i dati specifici di GeoPaloMetQsBeta

		Do
			If rdr.NodeType = XmlNodeType.Element Then

				' Each child element is passed to the base class, matching the order used in
				' ConvertiInXml.
				MyBase.ConvertiDaXml(rdr, ns_uri)

				' Legge fino al termine dell'elemento corrente
				XmlConv.XmlEsciDaElemento(rdr, depth)
				Exit Do

			End If
			rdr.Read()
		Loop While rdr.Depth > depth

	End Sub

	Public Shared Function NomeElementoXml(ByVal ns_prefix As String) As String
		If String.IsNullOrEmpty(ns_prefix) Then
			Return "GeoPaloMetQsBeta"
		Else
			Return ns_prefix & ":" & "GeoPaloMetQsBeta"
		End If
	End Function

#End Region


End Class
