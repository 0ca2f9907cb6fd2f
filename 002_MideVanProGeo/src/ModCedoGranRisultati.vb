Imports System.Xml
Imports MideVan.Norme

<Serializable()>
Public NotInheritable Class ModCedoGranRisultati
	Inherits ModRisultati

	' ***************************************************
	' *** Variabili membro
	Private m_d As ModCedoGranDati
	Private m_o As ModCedoGranOpzioni
	''' <summary>
	''' One entry per load case, indexed like the cases of m_d. The Ver... methods index this list
	''' with case indices from m_d.SolNumero, so it must hold at least that many entries.
	''' </summary>
	Private m_ris As List(Of ModCedoGran.RisCedimenti)
	''' <summary>
	''' Kept as empty strings rather than Nothing. They are written as XML attributes and compared
	''' in Equals.
	''' </summary>
	Private m_rbur_err As String
	Private m_rsch_err As String
	Private m_rber_err As String

	' ***************************************************
	' *** Costruttori
	Friend Sub New(d As ModCedoGranDati, o As ModCedoGranOpzioni)
		m_d = d
		m_o = o
		m_ris = New List(Of ModCedoGran.RisCedimenti)(0)
		m_rbur_err = String.Empty
		m_rsch_err = String.Empty
		m_rber_err = String.Empty
	End Sub

	' ***************************************************
	' *** Proprieta'
	Friend Property Dati() As ModCedoGranDati
		Get
			Return m_d
		End Get
		Set(value As ModCedoGranDati)
			m_d = value
		End Set
	End Property
	Friend Property Opzioni() As ModCedoGranOpzioni
		Get
			Return (m_o)
		End Get
		Set(value As ModCedoGranOpzioni)
			m_o = value
		End Set
	End Property
	Default Friend Property Cedimenti(i As Int32) As ModCedoGran.RisCedimenti
		Get
			Return (m_ris(i))
		End Get
		Set(value As ModCedoGran.RisCedimenti)
			m_ris(i) = value
		End Set
	End Property
	Friend Property ErroreBur() As String
		Get
			Return m_rbur_err
		End Get
		Set(value As String)
			m_rbur_err = value
		End Set
	End Property
	Friend Property ErroreSch() As String
		Get
			Return m_rsch_err
		End Get
		Set(value As String)
			m_rsch_err = value
		End Set
	End Property
	Friend Property ErroreBer() As String
		Get
			Return m_rber_err
		End Get
		Set(value As String)
			m_rber_err = value
		End Set
	End Property
	''' <summary>
	''' This counts the stored results, which can differ from m_d.SolNumero until Imposta is called
	''' with that number.
	''' </summary>
	Public ReadOnly Property CedNumero() As Int32
		Get
			Return (m_ris.Count)
		End Get
	End Property
	Public ReadOnly Property CedDatiInterpolati(i As Int32) As Boolean
		Get
			Return (Cedimenti(i).ROid)
		End Get
	End Property

	' ***************************************************
	' *** Metodi Pubblici
	Public Function VerCedImmEseguita() As Boolean
		' Verifica se le condizioni di intresse per la verifica ai cedimenti immediati sono eseguite
		For i As Int32 = 0 To m_d.SolNumero - 1
			If VerCedImmEseguita(i) Then Return True
		Next
		Return False
	End Function
	Public Function VerCedImmEseguita(i As Int32) As Boolean
		' Verifica se le condizioni di intresse per la verifica ai cedimenti immediati sono eseguite
		' relativamente al caso i-esimo
		If (m_d.TipoVerifica And ModCedoGranDati.ModTipoVerifica.CedimentoImmediato) <> ModCedoGranDati.ModTipoVerifica.CedimentoImmediato Then Return False
		If Not m_d(ModCedoGran.ModMetodo.BurlandBurbidge) AndAlso Not m_d(ModCedoGran.ModMetodo.Schmertmann) AndAlso Not m_d(ModCedoGran.ModMetodo.BerardiLancellotta) Then Return False
		' Only long-duration loads are excluded, so any other duration gets the immediate check.
		If m_d.SolDurata(i) = ModCedoGran.DurataCarico.Lunga Then Return False
		Return True
	End Function
	Public Function VerCedImmEseguita(met As ModCedoGran.ModMetodo) As Boolean
		' Verifica se le condizioni di intresse per la verifica ai cedimenti immediati sono eseguite,
		' con uno specifico metodo
		For i As Int32 = 0 To m_d.SolNumero - 1
			If VerCedImmEseguita(i, met) Then Return True
		Next
		Return False
	End Function
	Public Function VerCedImmEseguita(i As Int32, met As ModCedoGran.ModMetodo) As Boolean
		' Verifica se le condizioni di intresse per la verifica ai cedimenti immediati sono eseguite,
		' con uno specifico metodo, relativamente al caso i-esimo
		If (m_d.TipoVerifica And ModCedoGranDati.ModTipoVerifica.CedimentoImmediato) <> ModCedoGranDati.ModTipoVerifica.CedimentoImmediato Then Return False
		If Not m_d(met) Then Return False
		If m_d.SolDurata(i) = ModCedoGran.DurataCarico.Lunga Then Return False
		Return True
	End Function
	''' <summary>
	''' Returns True only when the check runs and the settlement is within the limit; a value equal
	''' to CedimentoImmMax passes. False also covers a check that is not run, so callers test
	''' VerCedImmEseguita first, as TestiRisultati does.
	''' </summary>
	Public Function VerCedImmSuperata(i As Int32, met As ModCedoGran.ModMetodo) As Boolean
		' Verifica se il cedimento immediato non eccede il massimo ammissibile previsto,
		' con uno specifico metodo, relativamente al caso i-esimo
		If Not VerCedImmEseguita(i, met) Then Return False

		Dim s As Double = CedimentoImm(met, i)
		If (s > m_d.CedimentoImmMax) Then Return False

		Return (True)
	End Function
	''' <summary>
	''' The maximum per method covers every stored case, including cases whose load duration skips
	''' the immediate check. With no active method nothing is compared and the result is True.
	''' </summary>
	Public Function VerCedImmTutteSuperate() As Boolean
		' Verifica se tutti i cedimenti immediati non eccedono il massimo ammissibile previsto,
		' sui metodi attivi
		Dim dz, s As Double
		Dim ite As Int32

		If VerCedImmEseguita(ModCedoGran.ModMetodo.BurlandBurbidge) Then
			Call CedimentoImmMax(ModCedoGran.ModMetodo.BurlandBurbidge, ite, dz)
			If dz > m_d.CedimentoImmMax Then Return False
		End If
		If VerCedImmEseguita(ModCedoGran.ModMetodo.Schmertmann) Then
			Call CedimentoImmMax(ModCedoGran.ModMetodo.Schmertmann, ite, s)
			If s > m_d.CedimentoImmMax Then Return False
		End If
		If VerCedImmEseguita(ModCedoGran.ModMetodo.BerardiLancellotta) Then
			Call CedimentoImmMax(ModCedoGran.ModMetodo.BerardiLancellotta, ite, s)
			If s > m_d.CedimentoImmMax Then Return False
		End If

		Return (True)
	End Function

	Public Function VerCedLunTerEseguita() As Boolean
		' Verifica se le condizioni di intresse per la verifica ai cedimenti a lungo termine sono eseguite
		For i As Int32 = 0 To m_d.SolNumero - 1
			If VerCedLunTerEseguita(i) Then Return True
		Next
		Return False
	End Function
	Public Function VerCedLunTerEseguita(i As Int32) As Boolean
		' Verifica se le condizioni di intresse per la verifica ai cedimenti a lungo termine sono eseguite
		' relativamente al caso i-esimo
		If (m_d.TipoVerifica And ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine) <> ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine Then Return False
		' Only these two methods can have a long-term check, so Berardi-Lancellotta is not tested
		' here.
		If Not m_d(ModCedoGran.ModMetodo.BurlandBurbidge) AndAlso Not m_d(ModCedoGran.ModMetodo.Schmertmann) Then Return False
		' Only short-duration loads are excluded from the long-term check.
		If m_d.SolDurata(i) = ModCedoGran.DurataCarico.Breve Then Return False
		Return True
	End Function
	Public Function VerCedLunTerEseguita(met As ModCedoGran.ModMetodo) As Boolean
		' Verifica se le condizioni di intresse per la verifica ai cedimenti a lungo termine sono eseguite,
		' con uno specifico metodo
		For i As Int32 = 0 To m_d.SolNumero - 1
			If VerCedLunTerEseguita(i, met) Then Return True
		Next
		Return False
	End Function
	Public Function VerCedLunTerEseguita(i As Int32, met As ModCedoGran.ModMetodo) As Boolean
		' Verifica se le condizioni di intresse per la verifica ai cedimenti a lungo termine sono eseguite,
		' con uno specifico metodo, relativamente al caso i-esimo
		If met = ModCedoGran.ModMetodo.BerardiLancellotta Then Return False
		If (m_d.TipoVerifica And ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine) <> ModCedoGranDati.ModTipoVerifica.CedimentoALungoTermine Then Return False
		If Not m_d(met) Then Return False
		If m_d.SolDurata(i) = ModCedoGran.DurataCarico.Breve Then Return False
		Return True
	End Function
	''' <summary>
	''' True only when the long-term check runs and the settlement does not exceed
	''' CedimentoLunTerMax. False also means the check was not run.
	''' </summary>
	Public Function VerCedLunTerSuperata(i As Int32, met As ModCedoGran.ModMetodo) As Boolean
		' Verifica se il cedimento a lungo termine non eccede il massimo ammissibile previsto,
		' con uno specifico metodo, relativamente al caso i-esimo
		If Not VerCedLunTerEseguita(i, met) Then Return False

		Dim s As Double = CedimentoLunTer(met, i)
		If (s > m_d.CedimentoLunTerMax) Then Return False

		Return (True)
	End Function
	''' <summary>
	''' Same rule as VerCedImmTutteSuperate on long-term values. Berardi-Lancellotta is never
	''' compared, and with no active method the result is True.
	''' </summary>
	Public Function VerCedLunTerTutteSuperate() As Boolean
		' Verifica se tutti i cedimenti a lungo termine non eccedono il massimo ammissibile previsto,
		' sui metodi attivi
		Dim dz, s As Double
		Dim ite As Int32

		If VerCedLunTerEseguita(ModCedoGran.ModMetodo.BurlandBurbidge) Then
			Call CedimentoLunTerMax(ModCedoGran.ModMetodo.BurlandBurbidge, ite, dz)
			If dz > m_d.CedimentoLunTerMax Then Return False
		End If
		If VerCedLunTerEseguita(ModCedoGran.ModMetodo.Schmertmann) Then
			Call CedimentoLunTerMax(ModCedoGran.ModMetodo.Schmertmann, ite, s)
			If s > m_d.CedimentoLunTerMax Then Return False
		End If

		Return (True)
	End Function

	''' <summary>
	''' Returns 0 for a method outside the three handled.
	''' </summary>
	Public Function CedimentoImm(met As ModCedoGran.ModMetodo, i As Int32) As Double
		' Restituisce il cedimento immediato con uno specifico metodo, relativamente al caso i-esimo
		Select Case met
			Case ModCedoGran.ModMetodo.BurlandBurbidge
				Return (m_ris(i).RBurS)
			Case ModCedoGran.ModMetodo.Schmertmann
				Return (m_ris(i).RSchS)
			Case ModCedoGran.ModMetodo.BerardiLancellotta
				Return (m_ris(i).RBerS)
		End Select
		Return (0.0)
	End Function
	''' <summary>
	''' Needs at least one stored result, because m_ris(0) is read before the loop. The strict &lt;
	''' keeps the first case on ties. For values 2, 5, 5, i = 1 and dz = 5.
	''' </summary>
	Public Sub CedimentoImmMax(met As ModCedoGran.ModMetodo, ByRef i As Int32, ByRef dz As Double)
		' Restituisce il cedimento immediato massimo con uno specifico metodo
		' stabilendo l'indice del caso i-esimo in cui si verifica
		Dim v As Double

		i = 0
		dz = CedimentoImm(met, i)
		For j As Int32 = 1 To CedNumero - 1
			v = CedimentoImm(met, j)
			If dz < v Then
				dz = v
				i = j
			End If
		Next
	End Sub
	''' <summary>
	''' Nothing when no results are stored or no method is enabled in m_d. Otherwise it is the
	''' largest immediate settlement over the enabled methods and all stored cases, whatever the
	''' verification flags and load durations.
	''' </summary>
	Public Function CedimentoImmMax() As Double?
		' Restituisce il massimo cedimento immediato sui metodi attivi considerando
		' tutte le combinazioni di carico
		If Me.CedNumero <= 0 Then Return (Nothing)

		Dim dz As Double
		Dim i As Int32
		Dim r As Double? = Nothing

		If m_d(ModCedoGran.ModMetodo.BurlandBurbidge) Then
			CedimentoImmMax(ModCedoGran.ModMetodo.BurlandBurbidge, i, dz)
			If r.HasValue() Then
				r = Math.Max(r.Value, dz)
			Else
				r = dz
			End If
		End If

		If m_d(ModCedoGran.ModMetodo.Schmertmann) Then
			CedimentoImmMax(ModCedoGran.ModMetodo.Schmertmann, i, dz)
			If r.HasValue() Then
				r = Math.Max(r.Value, dz)
			Else
				r = dz
			End If
		End If

		If m_d(ModCedoGran.ModMetodo.BerardiLancellotta) Then
			CedimentoImmMax(ModCedoGran.ModMetodo.BerardiLancellotta, i, dz)
			If r.HasValue() Then
				r = Math.Max(r.Value, dz)
			Else
				r = dz
			End If
		End If

		Return (r)
	End Function

	''' <summary>
	''' Without the time factor, or without C2, the long-term value is the immediate one.
	''' Berardi-Lancellotta always returns its immediate value here, although VerCedLunTerEseguita
	''' never enables it.
	''' </summary>
	Public Function CedimentoLunTer(met As ModCedoGran.ModMetodo, i As Int32) As Double
		' Restituisce il cedimento a lungo termine con uno specifico metodo, relativamente al caso i-esimo
		Select Case met
			Case ModCedoGran.ModMetodo.BurlandBurbidge
				If m_d.MetBurApplicaFt Then
					Return (m_ris(i).RBurSt)
				Else
					Return (m_ris(i).RBurS)
				End If
			Case ModCedoGran.ModMetodo.Schmertmann
				If m_d.MetSchApplicaC2 Then
					Return (m_ris(i).RSchS2)
				Else
					Return (m_ris(i).RSchS)
				End If
			Case ModCedoGran.ModMetodo.BerardiLancellotta
				Return (m_ris(i).RBerS)
		End Select
		Return (0.0)
	End Function
	''' <summary>
	''' a is the time in years the settlement refers to. It is 0 whenever the immediate value is
	''' returned. An unknown method leaves both outputs at 0.
	''' </summary>
	Public Sub CedimentoLunTer(met As ModCedoGran.ModMetodo, i As Int32, ByRef s As Double, ByRef a As Double)
		' Restituisce il cedimento a lungo termine con uno specifico metodo, relativamente al caso i-esimo,
		' assieme al tempo in cui si realizza
		s = 0.0
		a = 0.0
		Select Case met
			Case ModCedoGran.ModMetodo.BurlandBurbidge
				If m_d.MetBurApplicaFt Then
					s = m_ris(i).RBurSt
					a = m_d.MetBurApplicaFtAnni
				Else
					s = m_ris(i).RBurS
					a = 0.0
				End If
			Case ModCedoGran.ModMetodo.Schmertmann
				If m_d.MetSchApplicaC2 Then
					s = m_ris(i).RSchS2
					a = m_d.MetSchApplicaC2Anni
				Else
					s = m_ris(i).RSchS
					a = 0.0
				End If
			Case ModCedoGran.ModMetodo.BerardiLancellotta
				s = m_ris(i).RBerS
				a = 0.0
		End Select
	End Sub
	''' <summary>
	''' Needs at least one stored result. Ties keep the lowest index, as in CedimentoImmMax.
	''' </summary>
	Public Sub CedimentoLunTerMax(met As ModCedoGran.ModMetodo, ByRef i As Int32, ByRef dz As Double)
		' Restituisce il cedimento a lungo termine massimo con uno specifico metodo
		' stabilendo l'indice del caso i-esimo in cui si verifica
		Dim v As Double

		i = 0
		dz = CedimentoLunTer(met, i)
		For j As Int32 = 1 To CedNumero - 1
			v = CedimentoLunTer(met, j)
			If dz < v Then
				dz = v
				i = j
			End If
		Next
	End Sub
	''' <summary>
	''' Nothing when no results are stored or neither Burland-Burbidge nor Schmertmann is enabled.
	''' </summary>
	Public Function CedimentoLunTerMax() As Double?
		' Restituisce il massimo cedimento a lungo termine sui metodi attivi considerando
		' tutte le combinazioni di carico
		If Me.CedNumero <= 0 Then Return (Nothing)

		Dim dz As Double
		Dim i As Int32
		Dim r As Double? = Nothing

		' Il Berardi-Lancellotta non ha cedimenti a lungo termine

		If m_d(ModCedoGran.ModMetodo.BurlandBurbidge) Then
			CedimentoLunTerMax(ModCedoGran.ModMetodo.BurlandBurbidge, i, dz)
			If r.HasValue() Then
				r = Math.Max(r.Value, dz)
			Else
				r = dz
			End If
		End If

		If m_d(ModCedoGran.ModMetodo.Schmertmann) Then
			CedimentoLunTerMax(ModCedoGran.ModMetodo.Schmertmann, i, dz)
			If r.HasValue() Then
				r = Math.Max(r.Value, dz)
			Else
				r = dz
			End If
		End If

		Return (r)
	End Function

	''' <summary>
	''' Discards any previous results. Every entry starts as a new default record. n = 0 leaves the
	''' list empty, and a negative n makes the Capacity setter throw.
	''' </summary>
	Friend Sub Imposta(n As Int32)
		' Imposta il risultato per "n" casi
		' Rialloca se necessario i risultati e li inizializza
		m_ris.Clear()
		m_ris.Capacity = n
		For i As Int32 = 0 To n - 1
			m_ris.Add(New ModCedoGran.RisCedimenti)
		Next
	End Sub

	''' <summary>
	''' ite must be a valid index of the stored results. Measures are converted through
	''' ind.UMConvenzioni. An unknown method returns an empty string.
	''' </summary>
	Friend Function TestiRisultati(ind As Model.IndicazioniBase, met As ModCedoGran.ModMetodo, ite As Int32) As String
		' Produce il testo dei risultati in unita' corrente
		Dim r As ModCedoGran.RisCedimenti = Me(ite)
		Dim str As Text.StringBuilder = New System.Text.StringBuilder
		str.Length = 0
		Dim tst_opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito

		Select Case met
			Case ModCedoGran.ModMetodo.BurlandBurbidge
				' Stringa descrizione analisi
				If m_d.SolNumero > 1 Then
					If String.IsNullOrEmpty(m_d.SolNome(ite)) Then
						str.AppendFormat("Condizione di carico {0}", ite + 1)
					Else
						str.AppendFormat("Condizione di carico: {0} ({1})", ite + 1, m_d.SolNome(ite))
					End If
					str.Append(Environment.NewLine)
				End If

				' Stringa quota di imposta quota fondazione
				str.Append("Quota fondazione: ")
				str.Append(ind.UMConvenzioni.TestoMisura(m_d.Fondazione.Zmin, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa quota di influenza 
				str.Append("Profondità di influenza: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBurZi, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa carico unitario applicato
				str.Append("Carico unitario applicato: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBurQ1, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa tensione verticale geostatica
				str.Append("Tensione verticale geostatica: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBurS1v0, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa resistenza penetrometrica media
				str.Append("Nspt medio: ")
				str.AppendFormat("{0}", r.RBurNSptMed)
				str.Append(Environment.NewLine)

				' Stringa indice di compressibilita'
				str.Append("Indice di compressibilità: ")
				str.AppendFormat("{0:N2}", r.RBurIc)
				str.Append(Environment.NewLine)

				' Stringa cedimento immediato
				str.Append("Cedimento immediato: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBurS, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				' The OK / NON VERIFICATA suffix is added only when the check runs for this case
				' and method. Otherwise the plain value is shown.
				If VerCedImmEseguita(ite, ModCedoGran.ModMetodo.BurlandBurbidge) Then
					If VerCedImmSuperata(ite, ModCedoGran.ModMetodo.BurlandBurbidge) Then
						str.Append(" (OK)")
					Else
						str.Append(" (NON VERIFICATA)")
					End If
				End If
				str.Append(Environment.NewLine)

				' Stringa cedimento a lungo termine <BUR-LUN>
				If m_d.MetBurApplicaFt Then
					' Stringa che indica gli anni
					str.AppendFormat("Cedimento a {0:N1} anni: ", m_d.MetBurApplicaFtAnni)
					str.Append(ind.UMConvenzioni.TestoMisura(r.RBurSt, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
					' Verifica se i carichi sono di lunga o breve durata
					If VerCedLunTerEseguita(ite, ModCedoGran.ModMetodo.BurlandBurbidge) Then
						If VerCedLunTerSuperata(ite, ModCedoGran.ModMetodo.BurlandBurbidge) Then
							str.Append(" (OK)")
						Else
							str.Append(" (NON VERIFICATA)")
						End If
					End If
				End If

			Case ModCedoGran.ModMetodo.Schmertmann
				' Stringa descrizione analisi
				If m_d.SolNumero > 1 Then
					If String.IsNullOrEmpty(m_d.SolNome(ite)) Then
						str.AppendFormat("Condizione di carico {0}", ite + 1)
					Else
						str.AppendFormat("Condizione di carico: {0} ({1})", ite + 1, m_d.SolNome(ite))
					End If
					str.Append(Environment.NewLine)
				End If

				' Stringa quota piano di posa della fondazione
				str.Append("Quota fondazione: ")
				str.Append(ind.UMConvenzioni.TestoMisura(m_d.Fondazione.Zmin, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa profondita' zi
				str.Append("Profondità di influenza: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RSchZiNul, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa carico unitario applicato
				str.Append("Carico unitario applicato: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RSchQ1, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa carico unitario netto
				str.Append("Carico unitario netto: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RSchDq, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa tensione verticale geostatica
				str.Append("Tensione verticale geostatica: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RSchS1v0, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa coeff. influenza massimo
				str.Append("Coeff. di influenza Iz,max: ")
				str.AppendFormat("{0:N2}", r.RSchImax)
				str.Append(Environment.NewLine)

				' Stringa quota rispetto a Iz,max
				str.Append("Quota corrispondente a Iz,max: ")
				' RSchZiMax is subtracted from the foundation level to give an elevation. With
				' Zmin = -1.5 and RSchZiMax = 0.75, the line shows -2.25.
				str.Append(ind.UMConvenzioni.TestoMisura(m_d.Fondazione.Zmin - r.RSchZiMax, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa cedimento immediato
				str.Append("Cedimento immediato: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RSchS, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				If VerCedImmEseguita(ite, ModCedoGran.ModMetodo.Schmertmann) Then
					If VerCedImmSuperata(ite, ModCedoGran.ModMetodo.Schmertmann) Then
						str.Append(" (OK)")
					Else
						str.Append(" (NON VERIFICATA)")
					End If
				End If
				str.Append(Environment.NewLine)

				' Stringa cedimento a lungo termine <BUR-LUN>
				If m_d.MetSchApplicaC2 Then
					' Stringa che indica gli anni
					str.AppendFormat("Cedimento a {0:N1} anni: ", m_d.MetSchApplicaC2Anni)
					str.Append(ind.UMConvenzioni.TestoMisura(r.RSchS2, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
					' Verifica se i carichi sono di lunga o breve durata
					If VerCedLunTerEseguita(ite, ModCedoGran.ModMetodo.Schmertmann) Then
						If VerCedLunTerSuperata(ite, ModCedoGran.ModMetodo.Schmertmann) Then
							str.Append(" (OK)")
						Else
							str.Append(" (NON VERIFICATA)")
						End If
					End If
				End If

			Case ModCedoGran.ModMetodo.BerardiLancellotta
				' Stringa descrizione analisi
				If m_d.SolNumero > 1 Then
					If String.IsNullOrEmpty(m_d.SolNome(ite)) Then
						str.AppendFormat("Condizione di carico {0}", ite + 1)
					Else
						str.AppendFormat("Condizione di carico: {0} ({1})", ite + 1, m_d.SolNome(ite))
					End If
					str.Append(Environment.NewLine)
				End If

				' Stringa quota di imposta quota fondazione
				str.Append("Quota fondazione: ")
				str.Append(ind.UMConvenzioni.TestoMisura(m_d.Fondazione.Zmin, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa profondita' di influenza
				str.Append("Profondità di influenza: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBerZi, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa carico unitario applicato
				str.Append("Carico unitario applicato: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBerQ1, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa carico unitario netto
				str.Append("Carico unitario netto: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBerDq, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa tensione verticale geostatica
				str.Append("Tensione verticale geostatica: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBerS1v0, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa variazione tensione verticale geostatica
				str.Append("Variazione di tensione verticale: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBerDS1v0, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
				str.Append(Environment.NewLine)

				' Stringa resistenza penetrometrica media
				If ((m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Skempton) Or (m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Media)) Then
					str.Append("Nspt medio: ")
					str.AppendFormat("{0}", r.RBerNSptMed)
					str.Append(Environment.NewLine)
				End If

				' Stringa resistenza statica media
				If ((m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Jamiolkowski) Or (m_d.DatiBer.MetodoDR = ModCedoGran.CorrelazioneDR.Media)) Then
					str.Append("qc medio: ")
					str.Append(ind.UMConvenzioni.TestoMisura(r.RBerQcMed, UMisConvenzioni.Tipologia.Tensioni, tst_opt))
					str.Append(Environment.NewLine)
				End If

				' Stringa densita relativa Dr
				str.Append("Densità relativa: ")
				' The stored value is printed as it stands, followed by a percent sign, with no
				' number format.
				str.AppendFormat("{0}%", r.RBerDr)
				str.Append(Environment.NewLine)

				' Stringa cedimento immediato
				str.Append("Cedimento immediato: ")
				str.Append(ind.UMConvenzioni.TestoMisura(r.RBerS, UMisConvenzioni.Tipologia.Lunghezze, tst_opt))
				If VerCedImmEseguita(ite, ModCedoGran.ModMetodo.BerardiLancellotta) Then
					If VerCedImmSuperata(ite, ModCedoGran.ModMetodo.BerardiLancellotta) Then
						str.Append(" (OK)")
					Else
						str.Append(" (NON VERIFICATA)")
					End If
				End If
				str.Append(Environment.NewLine)
		End Select

		' Fine
		Return (str.ToString)
	End Function

	' ***************************************************
	' *** Metodi principali
	Public Shared Function NomeElementoXml(ns_prefix As String) As String
		' Restituisce il nome dell'elemento per la conversione in XML
		If String.IsNullOrEmpty(ns_prefix) Then
			Return ("ModCedoGranRisultati")
		Else
			Return (ns_prefix & ":" & "ModCedoGranRisultati")
		End If
	End Function

	' ***************************************************
	' *** Metodi di servizio
	Protected Overrides ReadOnly Property DatiCollegati() As ModDati
		Get
			Return (m_d)
		End Get
	End Property
	Protected Overrides ReadOnly Property OpzioniCollegate() As ModOpzioni
		Get
			Return (m_o)
		End Get
	End Property
	''' <summary>
	''' The list is rebuilt from per-record clones, so the copy shares no record with this object.
	''' m_d and m_o are cleared, so Dati and Opzioni must be set again before calling anything that
	''' reads them.
	''' </summary>
	Public Overrides Function Clone() As ModRisultati
		' Ricopia l'opggetto chiamante
		Dim r As ModCedoGranRisultati = DirectCast(Me.MemberwiseClone, ModCedoGranRisultati)
		r.m_ris = New List(Of ModCedoGran.RisCedimenti)(m_ris.Count)
		For i As Int32 = 0 To CedNumero - 1
			r.m_ris.Add(Me.Cedimenti(i).Clone)
		Next
		r.m_d = Nothing
		r.m_o = Nothing
		Return (r)
	End Function
	''' <summary>
	''' Attribute order matters: ConvertiDerivataDaXml requires "versione" first and "nr" second.
	''' The fields block comes before the result records.
	''' </summary>
	Protected Overrides Sub ConvertiDerivataInXml(wrt As System.Xml.XmlWriter, ns_uri As String, c As ModRisultati.Campi)
		' Converte i dati di questo oggetto in Xml
		wrt.WriteStartElement("ModCedoGranRisultati", ns_uri)

		' Scrive gli attributi
		wrt.WriteAttributeString("versione", ns_uri, "1.0")
		wrt.WriteAttributeString("nr", ns_uri, XmlConvert.ToString(Me.m_ris.Count))
		wrt.WriteAttributeString("rbur_err", ns_uri, m_rbur_err)
		wrt.WriteAttributeString("rsch_err", ns_uri, m_rsch_err)
		wrt.WriteAttributeString("rber_err", ns_uri, m_rber_err)

		' Esegue la conversione dei campi
		c.ConvertiInXml(wrt, ns_uri)

		' Esegue la conversione dei risultati
		For i As Int32 = 0 To Me.m_ris.Count - 1
			Me.Cedimenti(i).ConvertiInXml(wrt, ns_uri)
		Next

		' Chiude l'elemento
		wrt.WriteEndElement()
	End Sub
	''' <summary>
	''' Error attributes are optional and reset to empty first. Unknown attributes are ignored.
	''' "versione" must be exactly "1.0".
	''' </summary>
	Protected Overrides Sub ConvertiDerivataDaXml(rdr As System.Xml.XmlReader, ns_uri As String, c As ModRisultati.Campi)
		' Legge i dati della classe da Xml
		Dim ris As ModCedoGran.RisCedimenti
		Dim depth, n As Int32
		Dim str_at As String

		' Controlla di trovarmi nell'elemento che mi compete
		If rdr.NodeType <> XmlNodeType.Element OrElse
				Not String.Equals(rdr.LocalName, "ModCedoGranRisultati") Then Throw New ErrXmlConvNomeElementoException("ModCedoGranRisultati", rdr.LocalName)

		' Legge gli attributi
		If Not rdr.MoveToFirstAttribute OrElse Not String.Equals(rdr.LocalName, "versione") Then Throw New ErrXmlConvAttributoMancanteException("ModCedoGranRisultati", "versione")
		If Not String.Equals(rdr.Value, "1.0") Then Throw New ErrXmlConvVersioneException("ModCedoGranRisultati", rdr.Value)
		If Not rdr.MoveToNextAttribute OrElse Not String.Equals(rdr.LocalName, "nr") Then Throw New ErrXmlConvAttributoMancanteException("ModCedoGranRisultati", "nr")
		n = XmlConvert.ToInt32(rdr.Value)
		m_rbur_err = String.Empty
		m_rsch_err = String.Empty
		m_rber_err = String.Empty
		Do While rdr.MoveToNextAttribute
			str_at = rdr.LocalName
			If String.Equals(str_at, "rbur_err") Then
				m_rbur_err = rdr.Value
			ElseIf String.Equals(str_at, "rsch_err") Then
				m_rsch_err = rdr.Value
			ElseIf String.Equals(str_at, "rber_err") Then
				m_rber_err = rdr.Value
			End If
		Loop
		' Returns the reader from the attributes to the element, so Depth is the element's own
		' depth.
		rdr.MoveToElement()

		' Si posiziona sul nodo successivo
		depth = rdr.Depth
		rdr.Read()
		' An empty element returns here, with the results list left as it was.
		If rdr.Depth <= depth Then Return

		' Non-element nodes are skipped. The first child element is taken as the fields block.
		Do Until (rdr.Depth <= depth)
			If rdr.NodeType = XmlNodeType.Element Then

				' Legge i campi
				c.ConvertiDaXml(rdr, ns_uri)

				' Legge i risultati
				Me.m_ris.Clear()
				' n comes from the "nr" attribute, so a negative value throws here.
				Me.m_ris.Capacity = n
				For i As Int32 = 0 To n - 1
					Do While rdr.NodeType <> XmlNodeType.Element
						rdr.Read()
						' If fewer than n records are found, the method returns with the records
						' read so far.
						If rdr.Depth <= depth Then Return
					Loop
					' Legge un record
					ris = New ModCedoGran.RisCedimenti
					ris.ConvertiDaXml(rdr, ns_uri)
					Me.m_ris.Add(ris)
				Next

				' Fine
				Call XmlConv.XmlEsciDaElemento(rdr, depth)
				Exit Sub
			Else
				rdr.Read()
			End If
		Loop
	End Sub
	''' <summary>
	''' Records are compared in order, so the same results in a different case order are not equal.
	''' </summary>
	Public Overrides Function Equals(obj As Object) As Boolean
		If Not MyBase.Equals(obj) Then Return (False)

		If obj Is Nothing Then Return (False)

		If Not (TypeOf (obj) Is ModCedoGranRisultati) Then Return (False)

		Dim r As ModCedoGranRisultati = DirectCast(obj, ModCedoGranRisultati)

		' Numero di risultati
		If m_ris.Count <> r.m_ris.Count Then Return (False)

		' Risultati
		For i As Int32 = 0 To m_ris.Count - 1
			If Not Object.Equals(Me(i), r(i)) Then Return (False)
		Next

		' Errori sollevato durante il calcolo
		If m_rbur_err <> r.m_rbur_err Then Return (False)
		If m_rsch_err <> r.m_rsch_err Then Return (False)
		If m_rber_err <> r.m_rber_err Then Return (False)

		' Valori uguali
		Return (True)
	End Function
End Class

''' <summary>
''' Drawing settings that also carry the index of the load case to show.
''' </summary>
<Serializable()>
Public Class ModCedoGranIndicazioniDisegno
	Inherits Model.IndicazioniDisegno

	' ***************************************************
	' *** Variabili membro
	Private m_isol As Int32

	' ***************************************************
	' *** Costruttori
	Public Sub New()
		MyBase.New()
		' -1 is the starting value, which is outside the valid case indices 0 to n-1.
		m_isol = -1
	End Sub
	''' <summary>
	''' Only the base settings are copied from a generic instance. The case index starts at -1.
	''' </summary>
	Public Sub New(id As Model.IndicazioniDisegno)
		MyBase.New(id)
		m_isol = -1
	End Sub
	Public Sub New(id As ModCedoGranIndicazioniDisegno)
		MyBase.New(id)
		m_isol = id.m_isol
	End Sub

	' ***************************************************
	' *** Proprieta'
	Public Property IndiceSollecitazione() As Int32
		Get
			Return m_isol
		End Get
		Set(value As Int32)
			m_isol = value
		End Set
	End Property

	' ***************************************************
	' *** Metodi pubblici
	Public Overrides Function Clone() As Model.IndicazioniBase
		' Clona l'oggetto
		Return (New ModCedoGranIndicazioniDisegno(Me))
	End Function
	Public Overrides Function Equals(obj As Object) As Boolean
		If Not MyBase.Equals(obj) Then Return (False)

		If obj Is Nothing Then Return (False)

		If Not (TypeOf (obj) Is ModCedoGranIndicazioniDisegno) Then Return (False)

		Dim id As ModCedoGranIndicazioniDisegno = DirectCast(obj, ModCedoGranIndicazioniDisegno)

		' Indice della sollecitazione da rappresentare
		If m_isol <> id.m_isol Then Return (False)

		' Valori uguali
		Return (True)
	End Function
	''' <summary>
	''' A Nothing left operand is equal only to a Nothing right operand.
	''' </summary>
	Public Shared Operator =(a As ModCedoGranIndicazioniDisegno, b As ModCedoGranIndicazioniDisegno) As Boolean
		If a Is Nothing Then Return b Is Nothing
		Return (a.Equals(b))
	End Operator
	Public Shared Operator <>(a As ModCedoGranIndicazioniDisegno, b As ModCedoGranIndicazioniDisegno) As Boolean
		Return Not (a = b)
	End Operator

End Class
