Imports System.Math
Imports System.Xml.XmlConvert
Imports System.Text
Imports MideVan.UMis.Utili

'************************************************
'*                                              *
'*           Classe ModPaliElasRisultati        *
'*                                              *
'************************************************
<Serializable()> _
Public NotInheritable Class ModPaliElasRisultati
	Inherits ModRisultati

	'
	' Strutture dati
	'
	Private m_d As ModPaliElasDati
	Private m_o As ModPaliElasOpzioni
	Private m_ris As List(Of ModPaliElas.RisSpostamenti)

	Friend Sub New(ByVal d As ModPaliElasDati, ByVal o As ModPaliElasOpzioni)
		m_d = d
		m_o = o
		m_ris = New List(Of ModPaliElas.RisSpostamenti)(0)
	End Sub

	'
	' ACCESSO A DATI [Solo per salvataggio file]
	'
	Friend Property Dati() As ModPaliElasDati
		Get
			Return m_d
		End Get
		Set(ByVal value As ModPaliElasDati)
			m_d = value
		End Set
	End Property
	Friend Property Opzioni() As ModPaliElasOpzioni
		Get
			Return m_o
		End Get
		Set(ByVal value As ModPaliElasOpzioni)
			m_o = value
		End Set
	End Property

	'
	' ACCESSO AI DATI
	'
	Default Friend Property Spostamenti(ByVal i As Integer) As ModPaliElas.RisSpostamenti
		Get
			Return m_ris(i)
		End Get
		Set(ByVal value As ModPaliElas.RisSpostamenti)
			m_ris(i) = value
		End Set
	End Property
	Public ReadOnly Property SpostNumero() As Integer
		Get
			Return m_ris.Count
		End Get
	End Property
	Public Property SpostU(ByVal i As Integer) As Double
		Get
			Return Me.Spostamenti(i).U
		End Get
		Set(ByVal Value As Double)
			' SegnalaModifica fires only on an actual change, so writing back the same value
			' does not mark the results modified.
			If Me.Spostamenti(i).U <> Value Then
				Me.Spostamenti(i).U = Value
				SegnalaModifica()
			End If
		End Set
	End Property
	Public Property SpostV(ByVal i As Integer) As Double
		Get
			Return Me.Spostamenti(i).V
		End Get
		Set(ByVal Value As Double)
			If Me.Spostamenti(i).V <> Value Then
				Me.Spostamenti(i).V = Value
				SegnalaModifica()
			End If
		End Set
	End Property
	Public Property SpostRot(ByVal i As Integer) As Double
		Get
			Return Me.Spostamenti(i).Rot
		End Get
		Set(ByVal Value As Double)
			If Me.Spostamenti(i).Rot <> Value Then
				Me.Spostamenti(i).Rot = Value
				SegnalaModifica()
			End If
		End Set
	End Property


	'
	' ACCESSO AI RISULTATI DERIVATI
	'
	' VALORE MASSIMO
	Public Sub MaxMinSpost(ByRef umin As Double, ByRef umax As Double, _
	   ByRef vmin As Double, ByRef vmax As Double, ByRef rmin As Double, ByRef rmax As Double)

		' Variabili locali
		Dim i As Integer
		Dim sp As ModPaliElas.RisSpostamenti

		'Predispone risultato
		umin = 0 : umax = 0
		vmin = 0 : vmax = 0
		rmin = 0 : rmax = 0

		Do
			' Controlla esistenza risultati
			If Not Validi Then Exit Do

			' Controlla esistenza oggetti di calcolo
			If m_d.PalNumero = 0 Then Exit Do
			If Me.SpostNumero <= 0 Then Exit Do

			'Ricerca i valori massimi e minimi
			sp = Spostamenti(0)
			' Extremes are seeded from the first combination, not from zero, so a range need
			' not include zero. With invalid or empty results all six outputs stay 0.
			umin = sp.U : umax = sp.U
			vmin = sp.V : vmax = sp.V
			rmin = sp.Rot : rmax = sp.Rot
			For i = 1 To Me.SpostNumero - 1
				sp = Spostamenti(i)
				umin = Min(sp.U, umin) : umax = Max(sp.U, umax)
				vmin = Min(sp.V, vmin) : vmax = Max(sp.V, vmax)
				rmin = Min(sp.Rot, rmin) : rmax = Max(sp.Rot, rmax)
			Next
			Exit Do
		Loop

	End Sub

	' Calcola le terne di sollecitazione in un palo
	' u, v, teta      spostamenti secondo indicazioni locali della fondazione
	' Np, Tp, Mp      sollecitazioni nel palo
	' NB: u e' rotazione. u < 0 antiorario ; u > 0 orario
	'
	Public Sub SollPalo(ByVal i As Integer, ByVal v As Double, ByVal u As Double, _
							 ByVal teta As Double, _
							 ByRef Np As Double, ByRef Tp As Double, ByRef Mp As Double)

		Dim A11, A12, A13, A21, A22, A23 As Double
		Dim Alf11, Alf12, Alf21, Alf22 As Double
		Dim spopv, spoph, spop As Double

		m_d.MatCongPalo(i, A11, A12, A13, A21, A22, A23)

		spopv = A11 * v + A12 * u + A13 * teta
		spoph = A21 * v + A22 * u + A23 * teta
		' The rotation enters the local transform unchanged; only v and u pass through the
		' stiffness rows A1x and A2x.
		spop = teta

		m_d.MatLocPalo(i, Alf11, Alf12, Alf21, Alf22)

		' Axial force depends only on the first row of the transform; shear and moment mix the
		' second row with the rotation.
		Np = Alf11 * spopv
		Tp = Alf12 * spoph + Alf22 * spop
		Mp = Alf22 * spoph + Alf21 * spop

	End Sub
	' Calcola il valore massimo delle terne di sollecitazione in un palo
	' u, v, teta      spostamenti secondo indicazioni locali della fondazione
	' Np, Tp, Mp      sollecitazioni nel palo
	' ip              indice palo
	' NB: u e' rotazione. u < 0 antiorario ; u > 0 orario
	'
	Public Sub SollPaloMaxMin(ByVal ip As Integer, ByRef Nmin As Double, _
				ByRef Nmax As Double, ByRef Tmin As Double, ByRef Tmax As Double, _
				ByRef Mmin As Double, ByRef Mmax As Double)

		Dim sp As ModPaliElas.RisSpostamenti
		Dim i As Integer
		Dim N, T, M As Double

		' Predispone i risultati
		Nmin = 0 : Nmax = 0
		Tmin = 0 : Tmax = 0
		Mmin = 0 : Mmax = 0

		Do
			' Controlla esistenza risultati
			If Not Validi Then Exit Do

			' Controlla esistenza oggetti di calcolo
			If m_d.PalNumero = 0 Then Exit Do
			If Me.SpostNumero <= 0 Then Exit Do

			' Calcola per ogni cdc
			sp = Me.Spostamenti(0)
			Call SollPalo(ip, sp.V, sp.U, sp.Rot, N, T, M)
			' Same seeding as MaxMinSpost: without valid results or combinations the pile
			' reports zeros, not an empty range.
			Nmin = N : Nmax = N
			Tmin = T : Tmax = T
			Mmin = M : Mmax = M

			For i = 1 To Me.SpostNumero - 1
				sp = Me.Spostamenti(i)
				Call SollPalo(ip, sp.V, sp.U, sp.Rot, N, T, M)
				Nmin = Min(N, Nmin) : Nmax = Max(N, Nmax)
				Tmin = Min(T, Tmin) : Tmax = Max(T, Tmax)
				Mmin = Min(M, Mmin) : Mmax = Max(M, Mmax)
			Next

			Exit Do
		Loop

	End Sub
	' Restituisce la terna di sollecitazione massima incontrata su tutti i pali
	' per una certa combinazione di carico 
	' ic         indice della combinazione di carico
	' sol        tipo di sollecitazione da massimizzare
	'            Sdc.CarSol2d.Normale sforzo normale
	'            Sdc.CarSol2d.Taglio  taglio
	'            Sdc.CarSol2d.Momento momento flettente
	' neg  =true indica se si vuole il valore negativo piu' alto
	' ip         indice del palo contenente la terna ricercata
	Public Function TernaMax(ByVal ic As Integer, ByVal sol As Sdc.CarSol2d, _
				 ByVal neg As Boolean, ByRef ip As Integer) As SdcTernaSol
		' Variabili locali
		Dim u, v, t As Double
		Dim ip2 As Integer
		Dim max As ModPaliElas.RisSpostamenti
		Dim ter As SdcTernaSol


		Do
			' Controlla esistenza risultati
			If Not Validi Then Exit Do

			' Controlla esistenza oggetti di calcolo
			If m_d.PalNumero <= 0 Then Exit Do
			If Me.SpostNumero <= 0 Then Exit Do

			' Calcola massimo e minimo
			max = Spostamenti(ic)
			' Pile 0 seeds the search. The comparisons are strict, so on a tie the lower pile
			' index is kept. The whole triple of the winning pile is copied, not only the
			' governing component. ic must be a valid index into the displacement list, or the
			' list indexer throws.
			Call SollPalo(0, max.V, max.U, max.Rot, u, v, t)
			ip = 0
			ter = New SdcTernaSol(u, v, t)
			For ip2 = 1 To m_d.PalNumero - 1
				Call SollPalo(ip2, max.V, max.U, max.Rot, u, v, t)
				Select Case sol
					Case Sdc.CarSol2d.Normale
						If neg Then
							If u < ter.Nor Then
								ip = ip2 : ter.Nor = u : ter.Tag = v : ter.Mom = t
							End If
						Else
							If u > ter.Nor Then
								ip = ip2 : ter.Nor = u : ter.Tag = v : ter.Mom = t
							End If
						End If
					Case Sdc.CarSol2d.Taglio
						If neg Then
							If v < ter.Tag Then
								ip = ip2 : ter.Nor = u : ter.Tag = v : ter.Mom = t
							End If
						Else
							If v > ter.Tag Then
								ip = ip2 : ter.Nor = u : ter.Tag = v : ter.Mom = t
							End If
						End If
					Case Sdc.CarSol2d.Momento
						If neg Then
							If t < ter.Mom Then
								ip = ip2 : ter.Nor = u : ter.Tag = v : ter.Mom = t
							End If
						Else
							If t > ter.Mom Then
								ip = ip2 : ter.Nor = u : ter.Tag = v : ter.Mom = t
							End If
						End If
				End Select
			Next

			' Risultato
			Return ter
		Loop

		' Restituisce nullo in caso di errore o assenza di risultati
		Return SdcTernaSol.Nulla
	End Function
	' Calcola il valore massimo delle terne di sollecitazione su tutti i pali
	' per tutte le combinazioni di carico
	' sol          tipo di sollecitazione da massimizzare
	'            Sdc.CarSol2d.Normale sforzo normale
	'            Sdc.CarSol2d.Taglio  taglio
	'            Sdc.CarSol2d.Momento momento flettente
	' neg  =true indica se si vuole il valore negativo piu' alto
	Public Sub TernaMax(ByVal sol As Sdc.CarSol2d, ByVal neg As Boolean, _
							ByRef ter As SdcTernaSol, ByRef ip As Integer, ByRef ic As Integer)
		' Variabili locali
		Dim i, j As Integer
		Dim t As SdcTernaSol

		' Inizializza risultato
		ter = Nothing : ic = -1 : ip = -1

		Do
			' Controlla esistenza risultati
			If Not Validi Then Exit Do

			' Controlla esistenza oggetti di calcolo
			If m_d.SolNumero = 0 Then Exit Do

			' Calcola terna massima
			ter = TernaMax(0, sol, neg, j)
			ip = j : ic = 0
			' The loop starts again at 0, so combination 0 is compared with itself. Confronta
			' must be strictly negative to replace, so ties keep the earlier combination. The
			' count comes from m_d.SolNumero, and every index below it must also exist in the
			' displacement list.
			For i = 0 To m_d.SolNumero - 1
				t = TernaMax(i, sol, neg, j)
				If SdcTernaSol.Confronta(ter, t, sol, neg) < 0 Then
					ter = t : ip = j : ic = i
				End If
			Next

			Exit Do
		Loop

	End Sub

	'
	' ACCESSO AI DATI [riservato alla classe ModPaliElas]
	'
	Friend Sub Imposta(ByVal n As Integer)
		' Earlier results are dropped; the list is refilled with n fresh displacement entries
		' that the caller then fills in.
		m_ris.Clear() : m_ris.Capacity = n
		For i = 0 To n - 1
			m_ris.Add(New ModPaliElas.RisSpostamenti)
		Next
	End Sub

	'
	' GESTIONE RISULTATI TESTUALI
	'
	' Restituisce il testo relativo ai risultati
	Friend Function TestiRisultati(ByVal ind As Model.IndicazioniBase) As String()

		' Variabili locali
		Dim i As Integer

		' Variabili di calcolo
		Dim sFormat As New StringBuilder
		Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito, tit() As String


		Dim umin, umax, rmin, rmax, vmin, vmax As Double
		Dim omin, omax, tmin, tmax, nmin, nmax As Double

		' Dimensionamento
		opt.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
		opt.OpzioniNumero.OrdineBase = -4
		' There are 4 header lines (x, z, rotation, blank) plus 4 lines per pile. For example,
		' 3 piles give 16 entries, indices 0 to 15.
		ReDim tit(4 + 4 * Dati.PalNumero - 1)

		' Spostamenti max e min
		Call MaxMinSpost(umin, umax, vmin, vmax, rmin, rmax)

		sFormat.Length = 0
		sFormat.Append("Spostamento x: ")
		' A min ÷ max range is printed only with more than one combination; with one
		' combination min equals max, so a single value is shown.
		If m_ris.Count > 1 Then
			sFormat.Append(ind.UMConvenzioni.TestoMisura(umin, UMisConvenzioni.Tipologia.Lunghezze, opt))
			sFormat.Append(" ÷ ")
		End If
		sFormat.Append(ind.UMConvenzioni.TestoMisura(umax, UMisConvenzioni.Tipologia.Lunghezze, opt))
		tit(0) = sFormat.ToString

		sFormat.Length = 0
		sFormat.Append("Spostamento z: ")
		If m_ris.Count > 1 Then
			sFormat.Append(ind.UMConvenzioni.TestoMisura(vmin, UMisConvenzioni.Tipologia.Lunghezze, opt))
			sFormat.Append(" ÷ ")
		End If
		sFormat.Append(ind.UMConvenzioni.TestoMisura(vmax, UMisConvenzioni.Tipologia.Lunghezze, opt))
		tit(1) = sFormat.ToString

		sFormat.Length = 0
		sFormat.Append("Rotazione: ")
		opt.OpzioniNumero.OrdineBase = -5
		If m_ris.Count > 1 Then
			' Rotations are scaled by PI/180 before formatting as a plane angle. For example,
			' 0.5 becomes about 0.008727.
			sFormat.Append(ind.UMSistema.TestoMisura(rmin * PI / 180, UMisGrandezza.AngoloPiano, opt))
			sFormat.Append(" ÷ ")
		End If
		sFormat.Append(ind.UMSistema.TestoMisura(rmax * PI / 180, UMisGrandezza.AngoloPiano, opt))
		' The precision is set back before the next section. The force loop sets its own value
		' anyway.
		opt.OpzioniNumero.OrdineBase = -1
		tit(2) = sFormat.ToString

		tit(3) = String.Empty

		' Sollecitazioni max e min
		opt.OpzioniNumero.Arrotondamento = UMis.OpzTestoNumero.MetodoArrotondamento.UnitaBase
		opt.OpzioniNumero.OrdineBase = -2
		For i = 0 To Dati.PalNumero - 1
			sFormat.Length = 0
			sFormat.Append("Palo ")
			sFormat.Append(i + 1)
			sFormat.AppendFormat(" (x = {0:N1}):", Dati.Pali(i).x0)
			' Pile i takes its header at 4 + 4*i and its N, T, M lines right after it. For
			' example, pile 2 uses 12 for the header and 13 to 15 for the forces.
			tit(4 + 4 * i) = sFormat.ToString

			Call SollPaloMaxMin(i, nmin, nmax, tmin, tmax, omin, omax)

			sFormat.Length = 0
			sFormat.Append("  N = ")
			If m_ris.Count > 1 Then
				' The min side uses TestoNumero (number only) and the max side TestoMisura, so
				' the unit is printed once, after the range.
				sFormat.Append(ind.UMConvenzioni.TestoNumero(nmin, UMisConvenzioni.Tipologia.Forze, opt.OpzioniNumero))
				sFormat.Append(" ÷ ")
			End If
			sFormat.Append(ind.UMConvenzioni.TestoMisura(nmax, UMisConvenzioni.Tipologia.Forze, opt))
			tit(4 + 4 * i + 1) = sFormat.ToString

			sFormat.Length = 0
			sFormat.Append("  T = ")
			If m_ris.Count > 1 Then
				sFormat.Append(ind.UMConvenzioni.TestoNumero(tmin, UMisConvenzioni.Tipologia.Forze, opt.OpzioniNumero))
				sFormat.Append(" ÷ ")
			End If
			sFormat.Append(ind.UMConvenzioni.TestoMisura(tmax, UMisConvenzioni.Tipologia.Forze, opt))
			tit(4 + 4 * i + 2) = sFormat.ToString

			sFormat.Length = 0
			sFormat.Append("  M = ")
			If m_ris.Count > 1 Then
				sFormat.Append(ind.UMConvenzioni.TestoNumero(omin, UMisConvenzioni.Tipologia.CoppieEMomenti, opt.OpzioniNumero))
				sFormat.Append(" ÷ ")
			End If
			sFormat.Append(ind.UMConvenzioni.TestoMisura(omax, UMisConvenzioni.Tipologia.CoppieEMomenti, opt))
			tit(4 + 4 * i + 3) = sFormat.ToString
		Next

		' Restituisce il risultato
		Return tit

	End Function

	'
	' Restituisce il testo che individua i risultati relativi a un palo
	Friend Function TestoRisultatiPalo(ByVal i As Integer, ByVal ind As Model.IndicazioniBase) As String
		Dim nmin, nmax, tmin, tmax, omin, omax As Double
		Dim opt As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim sFormat As New StringBuilder

		Call SollPaloMaxMin(i, nmin, nmax, tmin, tmax, omin, omax)

		sFormat.Length = 0
		sFormat.Append("Palo ")
		sFormat.Append(i + 1)
		sFormat.Append(": N = ")
		If m_ris.Count > 1 Then
			sFormat.Append(ind.UMConvenzioni.TestoNumero(nmin, UMisConvenzioni.Tipologia.Forze, opt.OpzioniNumero))
			sFormat.Append(" ÷ ")
		End If
		sFormat.Append(ind.UMConvenzioni.TestoMisura(nmax, UMisConvenzioni.Tipologia.Forze, opt))
		sFormat.Append(", T = ")
		If m_ris.Count > 1 Then
			sFormat.Append(ind.UMConvenzioni.TestoNumero(tmin, UMisConvenzioni.Tipologia.Forze, opt.OpzioniNumero))
			sFormat.Append(" ÷ ")
		End If
		sFormat.Append(ind.UMConvenzioni.TestoMisura(tmax, UMisConvenzioni.Tipologia.Forze, opt))
		sFormat.Append(", M = ")
		If m_ris.Count > 1 Then
			sFormat.Append(ind.UMConvenzioni.TestoNumero(omin, UMisConvenzioni.Tipologia.CoppieEMomenti, opt.OpzioniNumero))
			sFormat.Append(" ÷ ")
		End If
		sFormat.Append(ind.UMConvenzioni.TestoMisura(omax, UMisConvenzioni.Tipologia.CoppieEMomenti, opt))

		Return sFormat.ToString

	End Function


	'
	' PROPRIETA' XML
	'
	Public Shared Shadows Function NomeElementoXml(ByVal ns_prefix As String) As String
		' An empty or null prefix gives the bare name, with no colon.
		If String.IsNullOrEmpty(ns_prefix) Then Return "ModPaliElasRisultati"
		Return ns_prefix & ":" & "ModPaliElasRisultati"
	End Function

	' Dati e opzioni collegate
	Protected Overrides ReadOnly Property DatiCollegati() As ModDati
		Get
			Return m_d
		End Get
	End Property
	Protected Overrides ReadOnly Property OpzioniCollegate() As ModOpzioni
		Get
			Return m_o
		End Get
	End Property

	' Clonazione
	' (La condivisione dei dati e opzioni e' gestita dalla routine base)
	Public Overrides Function Clone() As ModRisultati
		Dim rc As ModPaliElasRisultati = MyBase.MemberwiseClone()
		Dim i As Integer
		' MemberwiseClone would share the list, so a new list of cloned entries is built to
		' keep the copies independent.
		rc.m_ris = New List(Of ModPaliElas.RisSpostamenti)(m_ris.Count)
		For i = 0 To SpostNumero - 1
			rc.m_ris.Add(Me.Spostamenti(i).Clone)
		Next
		' The clone holds no data or options until Dati and Opzioni are set again. Methods
		' that read m_d need them first.
		rc.m_d = Nothing
		rc.m_o = Nothing
		Return rc
	End Function

	' Conversione da/a Xml (parte specifica)
	Protected Overrides Sub ConvertiDerivataInXml(ByVal wrt As System.Xml.XmlWriter, _
					   ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
		' Variabili locali
		Dim i As Integer

		' Elemento iniziale
		wrt.WriteStartElement("ModPaliElasRisultati", ns_uri)
		' The reader requires this exact attribute order: versione first, then nr.
		wrt.WriteAttributeString("versione", ns_uri, "1.0")

		' Attributi
		wrt.WriteAttributeString("nr", ns_uri, Xml.XmlConvert.ToString(m_ris.Count))

		' Dati e risultati
		c.ConvertiInXml(wrt, ns_uri)

		' Dati specifici
		For i = 0 To m_ris.Count - 1
			Me.Spostamenti(i).ConvertiInXml(wrt, ns_uri)
		Next

		' Elemento finale
		wrt.WriteEndElement()

	End Sub
	Protected Overrides Sub ConvertiDerivataDaXml(ByVal rdr As System.Xml.XmlReader, _
			ByVal ns_uri As String, ByVal c As ModRisultati.Campi)
		' Verifica preliminare
		If rdr.NodeType <> Xml.XmlNodeType.Element OrElse rdr.LocalName <> "ModPaliElasRisultati" Then _
		  Throw New ErrXmlConvNomeElementoException("ModPaliElasRisultati", rdr.LocalName)

		' Attributi
		If Not rdr.MoveToFirstAttribute OrElse rdr.LocalName <> "versione" Then
			Throw New ErrXmlConvAttributoMancanteException("ModPaliElasRisultati", "versione")
		ElseIf rdr.Value <> "1.0" Then
			Throw New ErrXmlConvVersioneException("ModPaliElasRisultati", rdr.Value)
		End If

		If Not rdr.MoveToNextAttribute OrElse rdr.LocalName <> "nr" Then
			Throw New ErrXmlConvAttributoMancanteException("ModPaliElasRisultati", "nr")
		End If
		' nr is the number of displacement elements expected. XmlConvert.ToInt32 throws on a
		' non-integer value.
		Dim n As Integer = ToInt32(rdr.Value)

		' Legge elementi successivi
		Dim i, d As Integer
		rdr.MoveToElement() : d = rdr.Depth
		' An empty element ends the read here, leaving the displacement list as it was.
		rdr.Read() : If rdr.Depth <= d Then Exit Sub
		Do
			' Salta elementi sconosciuti
			If rdr.NodeType <> Xml.XmlNodeType.Element Then GoTo NextNode

			' Carica campo generico
			c.ConvertiDaXml(rdr, ns_uri)

			' Elementi propri della classe
			Exit Do
NextNode:
			rdr.Read() : If rdr.Depth <= d Then Exit Sub
		Loop

		' Rileva gli spostamenti
		m_ris.Clear() : m_ris.Capacity = n
		For i = 0 To n - 1
			Do
				' Non-element nodes such as whitespace or comments are skipped between
				' displacements.
				If rdr.NodeType <> Xml.XmlNodeType.Element Then GoTo NextNodeSp

				' Carica spostamento
				Dim sp As New ModPaliElas.RisSpostamenti
				sp.ConvertiDaXml(rdr, ns_uri)
				m_ris.Add(sp)

				' Fine caricamento
				GoTo NextSost
NextNodeSp:
				rdr.Read() : If rdr.Depth <= d Then Exit Sub
			Loop
NextSost:
		Next

		' Uscita
		XmlConv.XmlEsciDaElemento(rdr, d)
	End Sub

	'
	' Override dei metodi standard
	Public Overrides Function Equals(ByVal obj As Object) As Boolean
		Dim i As Integer

		' The base fields are compared first; then the displacement counts, then each entry in
		' order through Object.Equals.
		If Not MyBase.Equals(obj) Then Return False

		If obj Is Nothing Then Return False
		If Not TypeOf obj Is ModPaliElasRisultati Then Return False

		Dim t As ModPaliElasRisultati = obj
		If m_ris.Count <> t.m_ris.Count Then Return False

		For i = 0 To m_ris.Count - 1
			If Not Object.Equals(Me.Spostamenti(i), t.Spostamenti(i)) Then Return False
		Next

		Return True
	End Function

End Class
