' Writes the rockfall-analysis report sections into a report document: statistics tables for
' barriers, sections and terrain groups, and a semiprobabilistic check for single barriers. Every
' public method reads precomputed results from a GeoCadutaMassi2D.DatiAnalisi and the output
' settings from an OpzRelazione, then appends paragraphs and tables to orel.Relazione in the order
' it creates them. The text is English when CodiceLingua equals "en" in any letter case and
' Italian for any other code. RelazioneVerificaBarriera selects one of two design-value builders
' by the barrier's Verifica setting. Both builders then pass their design height and energy to
' TabellaVerificaBarriera, which prints the OK/NO verdict table.
Imports MideVan.RelazioneIS
Imports MideVan.UnitaMisura
Imports MideVanExtra
Imports System.Drawing
Imports System.Globalization

Public Module GeoCadutaMassi2DRelazione

	''' <summary>
	''' Settings bag shared by every report method in this module. It holds the target document, the
	''' unit system used for symbols and numbers, and the language code that chooses between English
	''' and Italian text. Marked Serializable, so serializing an instance also serializes the
	''' IRelInsElementi it holds in m_rel.
	''' </summary>
	<Serializable> _
	Public NotInheritable Class OpzRelazione

		''' <summary>
		''' Document that receives every paragraph and table. Each report method passes it to the
		''' RelEParagrafo and RelETabella constructors, so content is appended in call order.
		''' </summary>
		Private m_rel As IRelInsElementi

		Private m_umc As UMisConvenzioni
		Private m_usp As UMisSistema
		''' <summary>
		''' Two-letter language code. Only "en", compared case-insensitively, selects English; any
		''' other value selects Italian.
		''' </summary>
		Private m_cl As String
		Private m_dip As Integer

		''' <summary>
		''' Defaults everything except the document to the library's predefined conventions and unit
		''' system. The language comes from the UI culture of the thread that builds the options,
		''' not from the thread that later writes the report.
		''' </summary>
		Public Sub New(ByVal rel As IRelInsElementi)
			m_rel = rel
			m_umc = UMisConvenzioni.Predefinito
			m_usp = UMisSistema.Predefinito
			' TwoLetterISOLanguageName gives codes such as "en" or "it". An English UI therefore
			' starts in English, and every other UI language starts in Italian.
			m_cl = CultureInfo.CurrentUICulture.TwoLetterISOLanguageName
			m_dip = 800
		End Sub

		Public Property Relazione() As IRelInsElementi
			Get
				Return m_rel
			End Get
			Set(ByVal value As IRelInsElementi)
				m_rel = value
			End Set
		End Property

		Public Property UMConvenzioni() As UMisConvenzioni
			Get
				Return m_umc
			End Get
			Set(ByVal value As UMisConvenzioni)
				m_umc = value
			End Set
		End Property

		Public Property UMSistema() As UMisSistema
			Get
				Return m_usp
			End Get
			Set(ByVal value As UMisSistema)
				m_usp = value
			End Set
		End Property

		''' <summary>
		''' No validation on set. Setting Nothing or an empty string gives a code that never
		''' compares equal to "en", so every label comes out in Italian.
		''' </summary>
		Public Property CodiceLingua() As String
			Get
				Return m_cl
			End Get
			Set(ByVal value As String)
				m_cl = value
			End Set
		End Property

		Public Property PixelImmagini() As Integer
			Get
				Return m_dip
			End Get
			Set(ByVal value As Integer)
				m_dip = value
			End Set
		End Property

	End Class

	''' <summary>
	''' Builds one summary table with a row for each barrier: name, sample count, max and
	''' 95th-percentile impact height, translational speed and energy. Header cells and value cells
	''' are created in matching order, so each value lands under its label. Reordering one side
	''' without the other misaligns the columns.
	''' </summary>
	Public Sub RelazioneStatisticaBarriere(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi)
		Dim otes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim ctab As RelTabCella
		Dim rtab As RelTabRiga
		Dim etab As RelETabella
		' With zero or a negative barrier count, the method writes only an explanatory paragraph
		' and returns before creating any table. The document therefore never gets an empty table
		' with just a header row.
		If da.DatiBarriere.NumeroBarriere <= 0 Then
			Dim par As New RelEParagrafo(orel.Relazione)
			' String.Compare with ignoreCase True returns 0 for "en", "EN" or "En". A null code
			' compares unequal, so the Italian sentence is used.
			If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
				par.Inserisci("There are no barriers or calculation results are unavailable.")
			Else
				par.Inserisci("Non sono presenti barriere o i risultati del calcolo non sono disponibili.")
			End If
			Return
		End If
		' The table is created only after the empty check, so callers can invoke this method
		' without first checking whether barriers exist.
		etab = New RelETabella(orel.Relazione)

		' The header row has 8 cells: name, count, then max/95th pairs for height, speed and
		' energy. Each header cell gets a LightGray style, and StileCrea is always called before
		' Stile is touched.
		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Name")
		Else
			ctab.Inserisci("Nome")
		End If
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("n°")

		' Each column label is built from three pieces added one after another: a base letter, a
		' qualifier passed with RelPosTesto.Normale, and the unit symbol for the column's
		' quantity. All three use orel.UMSistema.
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("H")
		' The header unit symbol and the values in the column below use the same UMisGrandezza and
		' orel.UMSistema. That keeps label and numbers in one unit system.
		ctab.Inserisci("MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("H")
		ctab.Inserisci("0.95", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("V")
		ctab.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("V")
		ctab.Inserisci("tr,0.95", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("E")
		ctab.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("E")
		ctab.Inserisci("tr,0.95", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)


		' The loop runs from 0 to NumeroBarriere - 1, and each data row reads the same index i
		' from OriBarriera and from every DatiBarriere member. All these collections must
		' therefore hold at least NumeroBarriere entries.
		For i As Integer = 0 To da.DatiBarriere.NumeroBarriere - 1
			Dim nome As String = da.OriBarriera(i).Nome
			' Rows are numbered from 1 whether or not a name exists. With i = 0, an empty name
			' gives "Barrier 1" / "Barriera 1", and the name "A" gives "Barrier 1 (A)" / "Barriera
			' 1 (A)".
			If String.IsNullOrEmpty(nome) Then
				If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
					nome = String.Format("Barrier {0}", i + 1)
				Else
					nome = String.Format("Barriera {0}", i + 1)
				End If
			Else
				If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
					nome = String.Format("Barrier {0} ({1})", i + 1, nome)
				Else
					nome = String.Format("Barriera {0} ({1})", i + 1, nome)
				End If
			End If

			rtab = New RelTabRiga(etab)
			ctab = New RelTabCella(rtab)
			ctab.Inserisci(nome)
			ctab = New RelTabCella(rtab)
			' The count column shows the default indexer value of DatiBarriere for this barrier,
			' turned into text by "{0}". The same value appears as the sample size in
			' RelazioneStatisticaBarriera.
			ctab.Inserisci(String.Format("{0}", da.DatiBarriere(i)))
			ctab = New RelTabCella(rtab)
			' Six value cells follow, in the header's order: max, then 95th percentile, for height
			' (Him), speed (Vtr/Vel) and energy (Ecin/Etr). Each cell passes the quantity type so
			' the number is written with orel.UMSistema and the numeric text options.
			ctab.Inserisci(da.DatiBarriere.MaxHim(i), UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
			ctab = New RelTabCella(rtab)
			ctab.Inserisci(da.DatiBarriere.StatHim95(i), UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)

			ctab = New RelTabCella(rtab)
			ctab.Inserisci(da.DatiBarriere.MaxVtr(i), UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
			ctab = New RelTabCella(rtab)
			ctab.Inserisci(da.DatiBarriere.StatVel95(i), UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)

			ctab = New RelTabCella(rtab)
			ctab.Inserisci(da.DatiBarriere.MaxEcin(i), UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)
			ctab = New RelTabCella(rtab)
			ctab.Inserisci(da.DatiBarriere.StatEtr95(i), UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)
		Next

	End Sub


	''' <summary>
	''' Writes the statistics table for barrier ibar: a title row with the sample size, a header
	''' row, then rows for minimum, maximum, mean, standard deviation and 95th percentile of impact
	''' height, speed and energy. Unlike the summary method, it does not check NumeroBarriere or the
	''' range of ibar, so the caller must pass a valid index with results present.
	''' </summary>
	Public Sub RelazioneStatisticaBarriera(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi, ibar As Integer)
		Dim otes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim ctab As RelTabCella
		Dim rtab As RelTabRiga
		Dim etab As RelETabella
		' A fresh table is created on every call, so calling the method for several barriers
		' writes one separate table per barrier.
		etab = New RelETabella(orel.Relazione)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Statistical Analysis - Sample size = ")
		Else
			ctab.Inserisci("Analisi statistica - Numerosità campione = ")
		End If
		' The sample size is appended to the same title cell as the label. With a count of 250,
		' the English title reads "Statistical Analysis - Sample size = 250".
		ctab.Inserisci(String.Format("{0}", da.DatiBarriere(ibar)))
		' IntervalloColonne is set to 4, matching the four cells each row below contains: a label
		' column plus height, speed and energy.
		ctab.IntervalloColonne = 4

		' The first header cell is created styled but left without text. It sits above the
		' row-label column, so the three quantity headers line up over the three value columns.
		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Impact height ")
		Else
			ctab.Inserisci("Altezza impatto ")
		End If
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Impact speed ")
		Else
			ctab.Inserisci("Velocità impatto ")
		End If
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Impact enegy ")
		Else
			ctab.Inserisci("Energia impatto ")
		End If
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)

		' Each statistics row has the same shape: a gray label cell, then height (StatHim), speed
		' (StatVel) and energy (StatEtr) for barrier ibar. All three stat objects must exist for
		' this index.
		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Minimum")
		Else
			ctab.Inserisci("Minimo")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatHim(ibar).IndiciPosizione.Minimo, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatVel(ibar).IndiciPosizione.Minimo, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatEtr(ibar).IndiciPosizione.Minimo, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Maximum")
		Else
			ctab.Inserisci("Massimo")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatHim(ibar).IndiciPosizione.Massimo, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatVel(ibar).IndiciPosizione.Massimo, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatEtr(ibar).IndiciPosizione.Massimo, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Average")
		Else
			ctab.Inserisci("Media")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatHim(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatVel(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatEtr(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Standard dev.")
		Else
			ctab.Inserisci("Dev. standard")
		End If
		ctab = New RelTabCella(rtab)
		' The deviation row reads ScartoQuadraticoMedioN from IndiciVariabilita of each stat
		' object. The other rows read IndiciPosizione.
		ctab.Inserisci(da.DatiBarriere.StatHim(ibar).IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatVel(ibar).IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatEtr(ibar).IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("95th percentile")
		Else
			ctab.Inserisci("95° percentile")
		End If
		ctab = New RelTabCella(rtab)
		' The percentile row reads the separate StatHim95/StatVel95/StatEtr95 values indexed by
		' barrier, not members of the stat objects. These same values feed the design quantities
		' in the verification builders.
		ctab.Inserisci(da.DatiBarriere.StatHim95(ibar), UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatVel95(ibar), UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatEtr95(ibar), UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

	End Sub


	''' <summary>
	''' Selects the verification layout from the barrier's Verifica setting: MelDaEnergia uses the
	''' energy-percentile path (Tipo1), and MelDaVelocita rebuilds energy from mass and the speed
	''' percentile (Tipo2). Any other setting writes nothing to the document.
	''' </summary>
	Public Sub RelazioneVerificaBarriera(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi, ibar As Integer, fsb As GeoCadutaMassi2D.FsBarriere)

		' OriBarriera(ibar) is read before either branch runs, so ibar must be a valid barrier
		' index even when the setting matches neither case.
		If da.OriBarriera(ibar).Verifica = GeoCadutaMassi2D.VerificaBarriera.MelDaEnergia Then

			RelazioneVerificaBarrieraTipo1(orel, da, ibar, fsb)

		ElseIf da.OriBarriera(ibar).Verifica = GeoCadutaMassi2D.VerificaBarriera.MelDaVelocita Then

			RelazioneVerificaBarrieraTipo2(orel, da, ibar, fsb)

		End If

	End Sub



	''' <summary>
	''' Summary table of sections with one row per section: trajectory count plus max height over
	''' the profile, max translational speed and max energy. It follows the same pattern as the
	''' barrier summary but has 5 columns and no percentile columns.
	''' </summary>
	Public Sub RelazioneStatisticaSezioni(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi)
		Dim otes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim ctab As RelTabCella
		Dim rtab As RelTabRiga
		Dim etab As RelETabella
		' As for barriers, a non-positive section count gives only a paragraph and an early
		' return, with no table.
		If da.DatiSezioni.NumeroSezioni <= 0 Then
			Dim par As New RelEParagrafo(orel.Relazione)
			If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
				par.Inserisci("There are no sections or calculation results are unavailable.")
			Else
				par.Inserisci("Non sono presenti sezioni o i risultati del calcolo non sono disponibili.")
			End If
			Return
		End If
		etab = New RelETabella(orel.Relazione)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Name")
		Else
			ctab.Inserisci("Nome")
		End If
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("n°")

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("H")
		ctab.Inserisci("MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("V")
		ctab.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("E")
		ctab.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)

		' Each data row reads DatiSezioni(i) for i from 0 to NumeroSezioni - 1. The indexer must
		' therefore accept every index below the count.
		For i As Integer = 0 To da.DatiSezioni.NumeroSezioni - 1
			' The label is built from the position alone. With i = 2 it is "Section 3" or "Sezione
			' 3".
			Dim nome As String = String.Empty

			If String.IsNullOrEmpty(nome) Then
				If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
					nome = String.Format("Section {0}", i + 1)
				Else
					nome = String.Format("Sezione {0}", i + 1)
				End If
			Else
				If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
					nome = String.Format("Section {0} ({1})", i + 1, nome)
				Else
					nome = String.Format("Sezione {0} ({1})", i + 1, nome)
				End If
			End If

			rtab = New RelTabRiga(etab)
			ctab = New RelTabCella(rtab)
			ctab.Inserisci(nome)
			ctab = New RelTabCella(rtab)
			' The count column shows the section's NumTr. RelazioneStatisticaSezione uses the same
			' value as its sample size.
			ctab.Inserisci(String.Format("{0}", da.DatiSezioni(i).NumTr))
			ctab = New RelTabCella(rtab)
			ctab.Inserisci(da.DatiSezioni(i).MaxHpr, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)

			ctab = New RelTabCella(rtab)
			ctab.Inserisci(da.DatiSezioni(i).MaxVtr, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)

			ctab = New RelTabCella(rtab)
			ctab.Inserisci(da.DatiSezioni(i).MaxEcin, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)
		Next

	End Sub


	''' <summary>
	''' Per-section statistics table, laid out like RelazioneStatisticaBarriera. Here the stat
	''' objects and 95th-percentile values are members of DatiSezioni(isez) rather than arrays
	''' indexed by barrier. Neither isez nor the section count is checked here.
	''' </summary>
	Public Sub RelazioneStatisticaSezione(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi, isez As Integer)
		Dim otes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim ctab As RelTabCella
		Dim rtab As RelTabRiga
		Dim etab As RelETabella
		etab = New RelETabella(orel.Relazione)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Statistic analysis - Sample size = ")
		Else
			ctab.Inserisci("Analisi statistica - Numerosità campione = ")
		End If
		ctab.Inserisci(String.Format("{0}", da.DatiSezioni(isez).NumTr))
		' The span of 4 matches the label column plus the three quantity columns of each row
		' below.
		ctab.IntervalloColonne = 4

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Height over the profile ")
		Else
			ctab.Inserisci("Quota sul profilo ")
		End If
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Translational speed ")
		Else
			ctab.Inserisci("Velocità traslazionale ")
		End If
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Translational energy ")
		Else
			ctab.Inserisci("Energia traslazionale ")
		End If
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Mininmum")
		Else
			ctab.Inserisci("Minimo")
		End If
		ctab = New RelTabCella(rtab)
		' Values come in a fixed column order, height (StatHim), speed (StatVel), energy
		' (StatEtr), matching the three header cells created above.
		ctab.Inserisci(da.DatiSezioni(isez).StatHim.IndiciPosizione.Minimo, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatVel.IndiciPosizione.Minimo, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatEtr.IndiciPosizione.Minimo, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Maximum")
		Else
			ctab.Inserisci("Massimo")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatHim.IndiciPosizione.Massimo, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatVel.IndiciPosizione.Massimo, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatEtr.IndiciPosizione.Massimo, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Average")
		Else
			ctab.Inserisci("Media")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatHim.IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatVel.IndiciPosizione.MediaAritmetica, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatEtr.IndiciPosizione.MediaAritmetica, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Standard dev.")
		Else
			ctab.Inserisci("Dev. standard")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatHim.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatVel.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatEtr.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("95th percentile")
		Else
			ctab.Inserisci("95° percentile")
		End If
		ctab = New RelTabCella(rtab)
		' The percentile row uses the section's StatHim95/StatVel95/StatEtr95 members directly,
		' not values derived from the stat objects.
		ctab.Inserisci(da.DatiSezioni(isez).StatHim95, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatVel95, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSezioni(isez).StatEtr95, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

	End Sub


	''' <summary>
	''' Summary table for terrain groups. For each selected group it shows values over all
	''' trajectories that reach the group (count, max height, speed, energy) and values over impacts
	''' only (count, max speed, energy), plus a third count. ilt lists group indices to include, and
	''' Nothing means all groups.
	''' </summary>
	Public Sub RelazioneStatisticaGruppiTerreno(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi, ilt As IList(Of Integer))
		Dim otes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim ctab As RelTabCella
		Dim rtab As RelTabRiga
		Dim etab As RelETabella
		' A null list is replaced by 0..NumeroGruppiTerreno-1. With 3 groups the list becomes {0,
		' 1, 2}, and with 0 groups it stays empty. The parameter is only reassigned locally, so
		' the caller's variable stays Nothing.
		If ilt Is Nothing Then
			ilt = New List(Of Integer)
			For i As Integer = 0 To da.DatiSegmenti.NumeroGruppiTerreno - 1
				ilt.Add(i)
			Next
		End If
		' Both a non-positive group count and an empty selection lead to the single paragraph and
		' an early return. An explicit empty list therefore behaves like having no groups. This
		' message is written in Italian whatever CodiceLingua holds.
		If da.DatiSegmenti.NumeroGruppiTerreno <= 0 OrElse ilt.Count <= 0 Then
			Dim par As New RelEParagrafo(orel.Relazione)
			par.Inserisci("Non sono presenti gruppi di triangoli o i risultati del calcolo non sono disponibili.")
			Return
		End If
		etab = New RelETabella(orel.Relazione)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			' One title cell holds both halves of the heading: all blocks that pass, and then only
			' blocks that hit. The columns below follow that split: the first group of values is
			' for all passing blocks and the second for hits.
			ctab.Inserisci("Max values - all intercepted blocks (fly over, hit or come to rest on a segment) / only blocks that hit a segment")
		Else
			ctab.Inserisci("Valori massimi - tutti i massi che transitano (sorvolano, colpiscono o si fermano) / solo i massi che colpiscono")
		End If
		' A span of 9 matches the nine header and data cells per row: name, three-part "all
		' blocks" group with its count, impact count with speed and energy, and the final count.
		ctab.IntervalloColonne = 9

		' The three count headers are all "n°" followed by a qualifier. Only the qualifier changes
		' with the language ("hit"/"col" and "stp"/"fer"); the "tra" qualifier is the same in both
		' languages.
		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Name")
		Else
			ctab.Inserisci("Nome")
		End If
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("n°")
		ctab.Inserisci("tra", RelStileTes.RelPosTesto.Normale)

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("H")
		ctab.Inserisci("MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("V")
		ctab.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("E")
		ctab.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("n°")
			ctab.Inserisci("hit", RelStileTes.RelPosTesto.Normale)
		Else
			ctab.Inserisci("n°")
			ctab.Inserisci("col", RelStileTes.RelPosTesto.Normale)
		End If
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("V")
		ctab.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("E")
		ctab.Inserisci("tr,MAX", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("n°")
			ctab.Inserisci("stp", RelStileTes.RelPosTesto.Normale)
		Else
			ctab.Inserisci("n°")
			ctab.Inserisci("fer", RelStileTes.RelPosTesto.Normale)
		End If

		' The loop walks the selection list, not the full group range. Rows therefore follow the
		' order of ilt, and a group listed twice gets two rows. Entries of ilt are used as group
		' indices without a range check.
		For i As Integer = 0 To ilt.Count - 1
			' Groups whose DatiGeometria value at that index is zero or negative are skipped
			' without a row. A selection where no entry passes this test still produces the title
			' and header rows with no data below them.
			If da.DatiGeometria(ilt(i)) > 0 Then
				' Numbering uses the group index, not the position in ilt. With ilt = {2, 5} the
				' rows read "Gruppo 3" and "Gruppo 6" ("Set 3" and "Set 6" in English).
				Dim nome As String = da.DatiSegmenti.GruppoTerreno(ilt(i)).Nome
				If String.IsNullOrEmpty(nome) Then
					If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
						nome = String.Format("Set {0}", ilt(i) + 1)
					Else
						nome = String.Format("Gruppo {0}", ilt(i) + 1)
					End If
				Else
					If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
						nome = String.Format("Set {0} ({1})", ilt(i) + 1, nome)
					Else
						nome = String.Format("Gruppo {0} ({1})", ilt(i) + 1, nome)
					End If
				End If

				rtab = New RelTabRiga(etab)
				ctab = New RelTabCella(rtab)
				ctab.Inserisci(nome)
				ctab = New RelTabCella(rtab)
				' The three counts come from NumTr, NumCo and NumFe of the group. They fill the
				' columns headed "tra", "hit"/"col" and "stp"/"fer" in that order.
				ctab.Inserisci(String.Format("{0}", da.DatiSegmenti.GruppoTerreno(ilt(i)).NumTr))
				ctab = New RelTabCella(rtab)
				' The first value group uses the Tr-prefixed maxima (TrMaxHpr, TrMaxVtr,
				' TrMaxEcin), and the second uses the Co-prefixed ones (CoMaxVtr, CoMaxEcin). No
				' height column exists for the Co group.
				ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(ilt(i)).TrMaxHpr, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)

				ctab = New RelTabCella(rtab)
				ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(ilt(i)).TrMaxVtr, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)

				ctab = New RelTabCella(rtab)
				ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(ilt(i)).TrMaxEcin, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

				ctab = New RelTabCella(rtab)
				ctab.Inserisci(String.Format("{0}", da.DatiSegmenti.GruppoTerreno(ilt(i)).NumCo))

				ctab = New RelTabCella(rtab)
				ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(ilt(i)).CoMaxVtr, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
				ctab = New RelTabCella(rtab)
				ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(ilt(i)).CoMaxEcin, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

				ctab = New RelTabCella(rtab)
				ctab.Inserisci(String.Format("{0}", da.DatiSegmenti.GruppoTerreno(ilt(i)).NumFe))
			End If
		Next

	End Sub


	''' <summary>
	''' Statistics for one terrain group igt as a 6-column table: three columns from the Tr
	''' statistics (height, speed, energy) and two from the Co statistics (speed, energy). A split
	''' row above the headers shows each half's sample size. The method does not check igt against
	''' the number of groups.
	''' </summary>
	Public Sub RelazioneStatisticaGruppoTerreno(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi, igt As Integer)
		Dim otes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim ctab As RelTabCella
		Dim rtab As RelTabRiga
		Dim etab As RelETabella
		etab = New RelETabella(orel.Relazione)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Statistic analysis - all intercepted blocks (fly over, hit or come to rest on a segment) / only blocks that hit a segment")
		Else
			ctab.Inserisci("Analisi statistica - tutti i massi che transitano (sorvolano, colpiscono o si fermano) / solo i massi che colpiscono")
		End If
		' The title spans all 6 columns of the rows below: one label column plus 3 Tr and 2 Co
		' value columns.
		ctab.IntervalloColonne = 6

		' The sample-size row has only two cells. The first spans 4 columns (label column plus
		' three Tr columns) and shows NumTr, and the second spans 2 (the Co columns) and shows
		' NumCo. Together 4 + 2 = 6, the same as the title span.
		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Sample size = ")
		Else
			ctab.Inserisci("Numerosità campione = ")
		End If
		ctab.Inserisci(String.Format("{0}", da.DatiSegmenti.GruppoTerreno(igt).NumTr))
		ctab.IntervalloColonne = 4

		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Sample size = ")
		Else
			ctab.Inserisci("Numerosità campione = ")
		End If
		ctab.Inserisci(String.Format("{0}", da.DatiSegmenti.GruppoTerreno(igt).NumCo))
		ctab.IntervalloColonne = 2

		' The header repeats "Translational speed/energy" for the last two columns. Which half
		' they belong to is shown only by the sample-size row above them.
		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Height over slope profile ")
		Else
			ctab.Inserisci("Quota sul profilo ")
		End If
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Translational speed ")
		Else
			ctab.Inserisci("Velocità traslazionale ")
		End If
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Translational energy ")
		Else
			ctab.Inserisci("Energia traslazionale ")
		End If
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Translational speed ")
		Else
			ctab.Inserisci("Velocità traslazionale ")
		End If
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Translational energy ")
		Else
			ctab.Inserisci("Energia traslazionale ")
		End If
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Minimum")
		Else
			ctab.Inserisci("Minimo")
		End If
		' Every statistic row follows the same order: TrStatHpr, TrStatVel, TrStatEtr, then
		' CoStatVel, CoStatEtr. This matches the five header cells after the empty corner cell.
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatHpr.IndiciPosizione.Minimo, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatVel.IndiciPosizione.Minimo, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatEtr.IndiciPosizione.Minimo, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatVel.IndiciPosizione.Minimo, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatEtr.IndiciPosizione.Minimo, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Maximum")
		Else
			ctab.Inserisci("Massimo")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatHpr.IndiciPosizione.Massimo, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatVel.IndiciPosizione.Massimo, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatEtr.IndiciPosizione.Massimo, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatVel.IndiciPosizione.Massimo, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatEtr.IndiciPosizione.Massimo, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Average")
		Else
			ctab.Inserisci("Media")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatHpr.IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatVel.IndiciPosizione.MediaAritmetica, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatEtr.IndiciPosizione.MediaAritmetica, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatVel.IndiciPosizione.MediaAritmetica, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatEtr.IndiciPosizione.MediaAritmetica, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Standard dev.")
		Else
			ctab.Inserisci("Dev. standard")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatHpr.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatVel.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatEtr.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatVel.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatEtr.IndiciVariabilita.ScartoQuadraticoMedioN, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("95th percentile")
		Else
			ctab.Inserisci("95° percentile")
		End If
		' The percentile row reads the group's separate 95 members: TrStatHpr95, TrStatVel95,
		' TrStatEtr95, CoStatVel95 and CoStatEtr95.
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatHpr95, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatVel95, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).TrStatEtr95, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatVel95, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiSegmenti.GruppoTerreno(igt).CoStatEtr95, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

	End Sub



	''' <summary>
	''' Energy-based design values for barrier ibar. The method lists the input statistics and the
	''' partial factors from fsb, then computes design diameter dd, design height hi_d and design
	''' energy ed_d. Each result gets a row with its formula. hi_d and ed_d are then handed to
	''' TabellaVerificaBarriera for the check against the barrier.
	''' </summary>
	Private Sub RelazioneVerificaBarrieraTipo1(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi, ibar As Integer, fsb As GeoCadutaMassi2D.FsBarriere)
		Dim otes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim ctab As RelTabCella
		Dim rtab As RelTabRiga
		Dim etab As RelETabella
		Dim dd As Double
		Dim ed_d As Double
		Dim hi_d As Double
		Dim par As RelEParagrafo
		' The design values go in their own table. The verification table created later by
		' TabellaVerificaBarriera is a separate table.
		etab = New RelETabella(orel.Relazione)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		' The title spans 3 columns, matching each row below: description, symbol and value.
		ctab.IntervalloColonne = 3
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Semiprobabilistic Analysis")
		Else
			ctab.Inserisci("Analisi semiprobabilistica")
		End If


		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Blocks diameter ")
		Else
			ctab.Inserisci("Diametro del blocco ")
		End If
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("D")
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("avg", RelStileTes.RelPosTesto.Normale)
		Else
			ctab.Inserisci("med", RelStileTes.RelPosTesto.Normale)
		End If

		' The mean block diameter shown here is the same MediaAritmetica that is multiplied by
		' GammaDb further down to give dd.
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatDiametroMasso(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Block's mass ")
		Else
			ctab.Inserisci("Massa del blocco ")
		End If
		ctab.Inserisci(UMisGrandezza.Massa, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("M")
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("avg", RelStileTes.RelPosTesto.Normale)
		Else
			ctab.Inserisci("med", RelStileTes.RelPosTesto.Normale)
		End If

		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatMassaMasso(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Massa, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Block's translational energy ")
		Else
			ctab.Inserisci("Energia traslazionale del blocco ")
		End If
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.Inserisci("E")
		ctab.Inserisci("95", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		' E95 is the barrier's 95th-percentile translational energy, StatEtr95(ibar). It is the
		' base of ed_d below.
		ctab.Inserisci(da.DatiBarriere.StatEtr95(ibar), UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Height of impact ")
		Else
			ctab.Inserisci("Altezza di impatto ")
		End If
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)

		ctab = New RelTabCella(rtab)
		ctab.Inserisci("H")
		ctab.Inserisci("95", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatHim95(ibar), UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)


		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for topographic survey's quality")
		Else
			ctab.Inserisci("Coeff. rilievo topografia")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("rt", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		' Partial factors are printed with "{0:N2}", two decimals in the current culture. The
		' computations below use the full-precision values, so a factor of 1.045 prints as 1.05
		' (or 1,05) but enters the products as 1.045.
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaRt))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for the diameter of blocks")
		Else
			ctab.Inserisci("Coeff. rilievo diametro blocchi")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("db", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaDb))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for the volume of blocks")
		Else
			ctab.Inserisci("Coeff. rilievo volume blocchi")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("vb", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaVb))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for the analysis reliability")
		Else
			ctab.Inserisci("Coeff. modello di calcolo")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("mo", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaMo))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for the impact energy")
		Else
			ctab.Inserisci("Coeff. energia impatto")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("ei", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaEi))


		' Design diameter = mean diameter × GammaDb. Example: a mean diameter of 1.0 with GammaDb
		' 1.05 gives dd = 1.05.
		dd = da.DatiBarriere.StatDiametroMasso(ibar).IndiciPosizione.MediaAritmetica * fsb.GammaDb

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("D")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("D")
		ctab.Inserisci("med", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("db", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(dd, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)

		' Design height = H95 × GammaRt × GammaMo + half of dd, and needs dd from the step above.
		' Example: H95 = 2.0, GammaRt = 1.02, GammaMo = 1.1 gives 2.244, and dd = 1.05 adds 0.525,
		' so hi_d = 2.769.
		hi_d = da.DatiBarriere.StatHim95(ibar) * fsb.GammaRt * fsb.GammaMo + 0.5 * dd

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("H")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("H")
		ctab.Inserisci("95", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("rt", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("mo", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" + ")
		ctab.Inserisci("0.5 D")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		' The design height is written with a RelStileTes(False, True) style. The same style is
		' used for the design results and verdict values, which sets them apart from the inputs.
		ctab.Inserisci(hi_d, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))


		' Design energy = E95 × GammaRt × GammaVb × GammaEi × GammaMo. Example: E95 = 500 with
		' factors 1.02, 1.1, 1.2 and 1.1 gives 500 × 1.02 = 510, × 1.1 = 561, × 1.2 = 673.2, × 1.1
		' = 740.52.
		ed_d = da.DatiBarriere.StatEtr95(ibar) * fsb.GammaRt * fsb.GammaVb * fsb.GammaEi * fsb.GammaMo

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("E")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("E")
		ctab.Inserisci("95", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("rt", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("vb", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("ei", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("mo", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(ed_d, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))

		' An empty paragraph is added between the design-value table and the verification table
		' that follows.
		par = New RelEParagrafo(orel.Relazione)
		par.Inserisci(String.Empty)

		' The check receives only the two design results, hi_d and ed_d. The barrier's own height
		' and capacity are read inside TabellaVerificaBarriera from the same da and ibar.
		TabellaVerificaBarriera(orel, da, ibar, fsb, hi_d, ed_d)

	End Sub

	''' <summary>
	''' Speed-based design values for barrier ibar. Design energy is not taken from an energy
	''' percentile. Instead it is built from the design mass (mean mass × GammaVb × GammaPb) and the
	''' design speed (V95 × GammaRt × GammaMo), then scaled by GammaEi. It shares the diameter and
	''' height steps with Tipo1 and passes hi_d and ed_d to the same verification table.
	''' </summary>
	Private Sub RelazioneVerificaBarrieraTipo2(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi, ibar As Integer, fsb As GeoCadutaMassi2D.FsBarriere)
		Dim otes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim ctab As RelTabCella
		Dim rtab As RelTabRiga
		Dim etab As RelETabella
		Dim dd As Double
		Dim md_d As Double
		Dim vd_d As Double
		Dim hi_d As Double
		Dim ed_d As Double
		Dim par As RelEParagrafo
		etab = New RelETabella(orel.Relazione)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.IntervalloColonne = 3
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Semiprobabilistic Analysis")
		Else
			ctab.Inserisci("Analisi semiprobabilistica")
		End If

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Blocks diameter ")
		Else
			ctab.Inserisci("Diametro del blocco ")
		End If
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("D")
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("avg", RelStileTes.RelPosTesto.Normale)
		Else
			ctab.Inserisci("med", RelStileTes.RelPosTesto.Normale)
		End If

		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatDiametroMasso(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Block's mass ")
		Else
			ctab.Inserisci("Massa del blocco ")
		End If
		ctab.Inserisci(UMisGrandezza.Massa, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("M")
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("avg", RelStileTes.RelPosTesto.Normale)
		Else
			ctab.Inserisci("med", RelStileTes.RelPosTesto.Normale)
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatMassaMasso(ibar).IndiciPosizione.MediaAritmetica, UMisGrandezza.Massa, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Block's speed ")
		Else
			ctab.Inserisci("Velocità del blocco ")
		End If
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("V")
		ctab.Inserisci("95", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		' V95 comes from StatVel95(ibar), the percentile also shown in the barrier summary. It is
		' the base of vd_d below.
		ctab.Inserisci(da.DatiBarriere.StatVel95(ibar), UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Height of impact ")
		Else
			ctab.Inserisci("Altezza di impatto ")
		End If
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("H")
		ctab.Inserisci("95", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(da.DatiBarriere.StatHim95(ibar), UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for topographic survey's quality")
		Else
			ctab.Inserisci("Coeff. rilievo topografia")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("rt", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaRt))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for the diameter of blocks")
		Else
			ctab.Inserisci("Coeff. rilievo diametro blocchi")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("db", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaDb))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for the volume of blocks")
		Else
			ctab.Inserisci("Coeff. rilievo volume blocchi")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("vb", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaVb))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for the unit weight of blocks")
		Else
			ctab.Inserisci("Coeff. rilievo peso di vol. blocchi")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("pb", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		' GammaPb appears only in this builder. It multiplies the design mass together with
		' GammaVb.
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaPb))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for the analysis reliability")
		Else
			ctab.Inserisci("Coeff. modello di calcolo")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("mo", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaMo))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for the impact energy")
		Else
			ctab.Inserisci("Coeff. energia impatto")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("ei", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaEi))


		' dd is computed the same way as in Tipo1, so both paths give the same design height for
		' the same inputs.
		dd = da.DatiBarriere.StatDiametroMasso(ibar).IndiciPosizione.MediaAritmetica * fsb.GammaDb

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("D")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("D")
		ctab.Inserisci("med", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("db", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(dd, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)


		' Design mass = mean mass × GammaVb × GammaPb. Example: mean mass 2000 with GammaVb 1.1
		' and GammaPb 1.0 gives md_d = 2200.
		md_d = da.DatiBarriere.StatMassaMasso(ibar).IndiciPosizione.MediaAritmetica * fsb.GammaVb * fsb.GammaPb

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("M")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci(UMisGrandezza.Massa, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("M")
		ctab.Inserisci("med", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("vb", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("pb", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(md_d, UMisGrandezza.Massa, orel.UMSistema, otes.OpzioniNumero)

		' Design speed = V95 × GammaRt × GammaMo. Example: V95 = 1500 with factors 1.02 and 1.1
		' gives vd_d = 1683. Unlike Tipo1's energy, GammaVb and GammaEi do not enter here.
		vd_d = da.DatiBarriere.StatVel95(ibar) * fsb.GammaRt * fsb.GammaMo

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("V")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci(UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("V")
		ctab.Inserisci("95", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("rt", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("mo", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(vd_d, UMisGrandezza.Velocita, orel.UMSistema, otes.OpzioniNumero)

		' Same design-height formula as Tipo1: H95 × GammaRt × GammaMo + 0.5 × dd.
		hi_d = da.DatiBarriere.StatHim95(ibar) * fsb.GammaRt * fsb.GammaMo + 0.5 * dd

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("H")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("H")
		ctab.Inserisci("95", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("rt", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("mo", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" + ")
		ctab.Inserisci("0.5 D")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(hi_d, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))

		' vd_d is divided by 100 before squaring. With md_d = 2200, vd_d = 1683 and GammaEi = 1.2:
		' 1683 / 100 = 16.83, squared = 283.2489, × 0.5 × 2200 = 311573.79, × 1.2 gives ed_d ≈
		' 373888.55. The formula text in the next cell does not show the division.
		ed_d = 0.5 * md_d * (vd_d / 100) * (vd_d / 100) * fsb.GammaEi

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("E")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		' The formula is written piece by piece: "0.5 M" with qualifier "d", "V" with "d" and a
		' "2" in RelPosTesto.Apice, then the GammaEi symbol. It mirrors the product computed
		' above.
		ctab.Inserisci("0.5 M")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(" ")
		ctab.Inserisci("V")
		ctab.Inserisci("d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci("2", RelStileTes.RelPosTesto.Apice)
		ctab.Inserisci(" ")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("ei", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(ed_d, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))

		par = New RelEParagrafo(orel.Relazione)
		par.Inserisci(String.Empty)

		' Same handoff as in Tipo1, with the speed-based ed_d in place of the energy-percentile
		' one.
		TabellaVerificaBarriera(orel, da, ibar, fsb, hi_d, ed_d)

	End Sub

	''' <summary>
	''' Compares the barrier with the design demand. The nominal height Hb is the distance between
	''' the barrier's Punto0 and Punto1, and the nominal capacity is Tipologia.Mel. Each is divided
	''' by its partial factor (GammaBa, GammaBr) and compared with hi_d and ene_d from the caller.
	''' The last two rows each show the design resistance, a comparison sign, the demand and a
	''' colored OK or NO.
	''' </summary>
	Private Sub TabellaVerificaBarriera(orel As OpzRelazione, da As GeoCadutaMassi2D.DatiAnalisi, ibar As Integer, fsb As GeoCadutaMassi2D.FsBarriere, hi_d As Double, ene_d As Double)
		Dim rd_h As Double
		Dim rd_melver As Double
		Dim otes As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		Dim ctab As RelTabCella
		Dim rtab As RelTabRiga
		Dim etab As RelETabella
		etab = New RelETabella(orel.Relazione)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.IntervalloColonne = 3
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Barrier's verification")
		Else
			ctab.Inserisci("Verifica barriera")
		End If

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Barrier's nominal height ")
		Else
			ctab.Inserisci("Altezza nominale barriera ")
		End If
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("H")
		ctab.Inserisci("b", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		' The nominal height is recomputed from the two points each time it is needed, here for
		' display and again below for rd_h. Both uses give the same value for unchanged points.
		ctab.Inserisci(G2d.DistanzaPuntoPunto(da.OriBarriera(ibar).Punto0, da.OriBarriera(ibar).Punto1), UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Barrier's nominal capacity ")
		Else
			ctab.Inserisci("Resistenza nominale barriera ")
		End If
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("MEL")
		ctab.Inserisci("b", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		' Mel is printed as an energy in orel.UMSistema, the same unit system used for ene_d in
		' the comparison row, so the two are shown in matching units.
		ctab.Inserisci(da.OriBarriera(ibar).Tipologia.Mel, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero)

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for barrier's height")
		Else
			ctab.Inserisci("Coeff. altezza barriera")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("ba", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaBa))

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		If String.Compare(orel.CodiceLingua, "en", True) = 0 Then
			ctab.Inserisci("Partial factor for barrier's capacity")
		Else
			ctab.Inserisci("Coeff. resistenza barriera")
		End If
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("br", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(String.Format("{0:N2}", fsb.GammaBr))

		' Design barrier height = Hb / GammaBa. This is floating-point division, so a GammaBa of 0
		' gives Infinity or NaN instead of an exception. Example: Hb = 3.0 with GammaBa = 1.0
		' gives rd_h = 3.0.
		rd_h = G2d.DistanzaPuntoPunto(da.OriBarriera(ibar).Punto0, da.OriBarriera(ibar).Punto1) / fsb.GammaBa

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("H")
		ctab.Inserisci("b,d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("H")
		ctab.Inserisci("b", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci("/")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("ba", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(rd_h, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))
		' Equality passes and prints ">". With rd_h = 3.0 against hi_d = 2.769 the row reads "3.0
		' > 2.769 OK" in dark green. A NaN rd_h fails the test and prints NO.
		If rd_h >= hi_d Then
			ctab.Inserisci(">", New RelStileTes(False, True))
			ctab.Inserisci(hi_d, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))
			ctab.Inserisci(" ")
			ctab.Inserisci("OK", New RelStileTes(System.Drawing.Color.DarkGreen, False, True))
		Else
			ctab.Inserisci("<", New RelStileTes(False, True))
			ctab.Inserisci(hi_d, UMisGrandezza.Lunghezza, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))
			ctab.Inserisci(" ")
			ctab.Inserisci("NO", New RelStileTes(System.Drawing.Color.Red, False, True))
		End If

		' Design capacity = Mel / GammaBr. Example: Mel = 500 with GammaBr = 1.2 gives rd_melver ≈
		' 416.67.
		rd_melver = da.OriBarriera(ibar).Tipologia.Mel / fsb.GammaBr

		rtab = New RelTabRiga(etab)
		ctab = New RelTabCella(rtab)
		ctab.StileCrea()
		ctab.Stile.SfoColore = Color.LightGray
		ctab.Inserisci("MEL")
		ctab.Inserisci("b,d", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci(UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniSimbolo)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci("MEL")
		ctab.Inserisci("b", RelStileTes.RelPosTesto.Normale)
		ctab.Inserisci("/")
		ctab.Inserisci("g", RelStileTes.RelCarTipo.Greco)
		ctab.Inserisci("br", RelStileTes.RelPosTesto.Normale)
		ctab = New RelTabCella(rtab)
		ctab.Inserisci(rd_melver, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))
		' Same rule as the height check: rd_melver >= ene_d prints ">" and a green OK, otherwise
		' "<" and a red NO. With 416.67 against the Tipo1 example's 740.52, the row ends in NO.
		If rd_melver >= ene_d Then
			ctab.Inserisci(">", New RelStileTes(False, True))
			ctab.Inserisci(ene_d, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))
			ctab.Inserisci(" ")
			ctab.Inserisci("OK", New RelStileTes(System.Drawing.Color.DarkGreen, False, True))
		Else
			ctab.Inserisci("<", New RelStileTes(False, True))
			ctab.Inserisci(ene_d, UMisGrandezza.Energia, orel.UMSistema, otes.OpzioniNumero, New RelStileTes(False, True))
			ctab.Inserisci(" ")
			ctab.Inserisci("NO", New RelStileTes(System.Drawing.Color.Red, False, True))
		End If

	End Sub

End Module
