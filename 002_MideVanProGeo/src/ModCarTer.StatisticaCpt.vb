' Draws probability-density charts for the SPT and CPT interpretation results into an ICadDisegno,
' plus a titled header cell for a CPT column. Each chart routine fills a
' StatDisegnoCad.OpzioniGrafico from the drawing options in m_o and reads one correlation's
' statistical indices from the results m_r. It then builds the mean and population distributions
' through GeoInterpretazione from the statistics options and soil class in m_d, and passes
' everything to StatDisegnoCad.DisegnaValoriCaratteristici. The statistics approach in m_d decides
' what gets marked: only the arithmetic mean when it is Indefinito, otherwise the 5% and 95%
' characteristic values together with the mean distribution. The column routine also reads the
' depth window m_ddi_zmin/m_ddi_zmax and the vertical scale m_ddi_scve to place one frame per
' stratum, while DisegnaCptStaTitolo draws the header cell for that column.
Imports System.Drawing
Imports MideVan.Cad
Imports MideVan.Model
Imports MideVan.G2d
Imports MideVan.UMis
Imports MideVan.C2d
Imports MideVan.C3d
Imports MideVan.Geo
Imports MideVan.Geo3d
Imports MideVan.Stat
Imports MideVan.Risorse
Imports MideVan.Norme
Imports MideVan.Geotecnica
Imports MideVan.Statistica


''' <summary>
''' Oggetto
''' </summary>
''' <remarks></remarks>
Partial Public NotInheritable Class ModCarTer
	Inherits ModModello

	'
	' Impostazioni
	'
	'Grado stratigrafia
	'Testo
	'Dati disegno

	'Dati
	'Opzioni
	'Risultati

	''' <summary>
	''' Disegna il significato statistico SPT.
	''' </summary>
	''' <param name="dis">Disegno</param>
	''' <param name="istr">Indice della stratigrafia</param>
	''' <param name="ispt">Indice della prova SPT</param>
	''' <param name="mc">Correlazione</param>
	''' <param name="ind">Indicazioni per il disegno</param>
	''' <remarks></remarks>
	Private Sub DisegnaSptSta(ByVal dis As ICadDisegno, _
						   ByVal istr As Integer, ByVal ispt As Integer, ByVal mc As Geo.SptCorrelazioneVs, _
						   ByVal ind As IndicazioniDisegno)
		Dim st As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		'Definisco l'oggetto GraficoPopolazione
		Dim _grafico As New StatDisegnoCad.OpzioniGrafico
		' This single chart is drawn in a fixed 400 by 400 frame at the origin, unlike the stacked
		' charts of the column routine, which set origin and size for each slot.
		With _grafico
			.Origine = G2dPunto.Zero
			.Larghezza = 400
			.Altezza = 400
			.NumeroClassi = m_o.DisIstNroCla
			.ColoreDatiCampione = m_o.DisIstColDat
			.CoefficienteTesti = m_o.DisDdpCoeTes
			.CoefficienteLinee = m_o.DisDdpCoeTrg
			.ColoreGraficoPopolazione = m_o.DisDdpColPop
			.ColoreGraficoMedia = m_o.DisDdpColMed
			' The prefix carries only the stratum index, so charts for different tests or
			' correlations of the same stratum get the same prefix.
			.Prefisso = String.Format("StaStr{0}", istr)
		End With
		'Dati
		Dim _rs As GeoIntSptVs.Risultati = m_r(istr, ispt).Vs
		'Opzioni del grafico e assi
		_grafico.TitoloDiagramma = String.Concat("Prova SPT - Vs", Environment.NewLine, GeoInterpretazione.SptVsNome(mc))
		'Unita' di misura
		With _grafico
			' X values are converted from cm/s to the velocity unit of the unit system, so they
			' agree with the symbol placed in the X axis title.
			.CoefValoriX = UMis.FattoreConversioneVelocita(UMis.UnitaVelocita.CentimetroAlSecondo, ind.UMSistema.UMVelocita)
			' The Y factor of 100 goes with the percent unit written in the Y axis title.
			.CoefValoriY = 100
		End With
		_grafico.TitoloAsseX = String.Concat("Vs [", ind.UMSistema.Simbolo(UMisGrandezza.Velocita), "]")
		_grafico.TitoloAsseY = "Densità di probabilità [%]"
		'
		Dim _med As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(_rs.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Geo.Parametro.Vs)
		' Both distributions come from the same indices of correlation mc, the same statistics
		' options and the stratum's soil class; only the characteristic-value branch passes the
		' mean distribution on.
		Dim _pop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(_rs.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Geo.Parametro.Vs)
		'Disegno
		If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
			'Approccio statistico
			Dim _mv As Double = _rs.IndiciStatistici(mc).IndiciPosizione.MediaAritmetica
			' Indefinito approach: the mean distribution and both characteristic values are left
			' as Nothing, and only the arithmetic mean fills the middle value slot.
			StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(mc), Nothing, _pop, Nothing, _mv, Nothing, dis, _grafico)
		Else
			'Disegno
			Dim _5 As Double = _rs.Caratteristico05(mc)
			' The 5% and 95% characteristic values fill the outer slots and the middle slot stays
			' Nothing, which is the reverse of the Indefinito branch.
			Dim _95 As Double = _rs.Caratteristico95(mc)
			StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(mc), _med, _pop, _5, Nothing, _95, dis, _grafico)
		End If
	End Sub

	''' <summary>
	''' Disegna il significato statistico.
	''' </summary>
	''' <param name="dis">Disegno</param>
	''' <param name="icpt">Indice della prova CPT</param>
	''' <param name="par">Parametro da disegnare</param>
	''' <param name="p0">Punto iniziale</param>
	''' <param name="lar">Larghezza</param>
	''' <param name="ind">Indicazioni per il disegno</param>
	''' <remarks></remarks>
	Private Sub DisegnaCptStaTitolo(ByVal dis As ICadDisegno, _
						   ByVal icpt As Integer, ByVal par As Geo.Parametro, ByVal p0 As G2dPunto, ByVal lar As Double, _
						   ByVal ind As IndicazioniDisegno)
		Dim st As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		'Titolo
		Dim _pol_h As G2dPoligono
		' The header cell is a rectangle that extends lar along x and m_ddi_alti along y from p0,
		' with its vertices taken in order around it.
		_pol_h = New G2dPoligono(4)
		_pol_h.Vertice(0) = p0
		_pol_h.Vertice(1) = p0.Traslato(lar, 0)
		_pol_h.Vertice(2) = p0.Traslato(lar, m_ddi_alti)
		_pol_h.Vertice(3) = p0.Traslato(0, m_ddi_alti)

		' Only the outline is added here; the text goes in a separate text box over the same area.
		dis.AggiungiPoligono(_pol_h, String.Empty, Color.Black, m_str_tic, m_sre_tis)

		'Inserisco il testo della profondita'
		Dim _tes As String
		' The test number is shown one-based. For icpt 0 and par Dr the text becomes three lines:
		' "C.P.T. 1", "Dr", "[%]".
		_tes = String.Format("C.P.T. {0}", icpt + 1)
		' Each of the four handled parameters adds its symbol and unit on two more lines. Dr
		' always shows percent, Fi and Vs take the unit-system symbol and Su takes the stress
		' symbol from the conventions. Any other parameter leaves only the test line.
		Select Case par
			Case Geo.Parametro.Dr
				_tes += Environment.NewLine
				_tes += "Dr"
				_tes += Environment.NewLine
				_tes += "[%]"
			Case Geo.Parametro.Fi
				_tes += Environment.NewLine
				_tes += "Ø"
				_tes += Environment.NewLine
				_tes += ind.UMSistema.TestoSimbolo(UMisGrandezza.AngoloPiano, st.OpzioniSimbolo)
			Case Geo.Parametro.Su
				_tes += Environment.NewLine
				_tes += "su"
				_tes += Environment.NewLine
				_tes += ind.UMConvenzioni.TestoSimbolo(UMisConvenzioni.Tipologia.Tensioni, st.OpzioniSimbolo)
			Case Geo.Parametro.Vs
				_tes += Environment.NewLine
				_tes += "vs"
				_tes += Environment.NewLine
				_tes += ind.UMSistema.TestoSimbolo(UMisGrandezza.Velocita, st.OpzioniSimbolo)
			Case Else
		End Select
		' The margin is one twentieth of the header height, for example 1 for a height of 20. The
		' text is horizontal, centred and fitted to the box at p0.
		Dim _mgn As New G2d.MarginiRett(m_ddi_alti / 20)
		dis.AggiungiCasellaTesto(p0, lar, m_ddi_alti, _tes, 0, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, _mgn, String.Empty, Color.Black, m_ste_tit)
	End Sub

	''' <summary>
	''' Disegna il significato statistico.
	''' </summary>
	''' <param name="dis">Disegno</param>
	''' <param name="icpt">Indice della prova CPT</param>
	''' <param name="par">Parametro da disegnare</param>
	''' <param name="p0">Punto iniziale</param>
	''' <param name="lar">Larghezza</param>
	''' <param name="ind">Indicazioni per il disegno</param>
	''' <remarks></remarks>
	Private Sub DisegnaCptSta(ByVal dis As ICadDisegno, _
						   ByVal icpt As Integer, ByVal par As Geo.Parametro, ByVal p0 As G2dPunto, ByVal lar As Double, _
						   ByVal ind As IndicazioniDisegno)
		Dim st As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		'
		'Definisco l'oggetto GraficoPopolazione
		Dim _grafico As New StatDisegnoCad.OpzioniGrafico
		' Only the style options are set once; origin, size, scale factors, prefix and titles
		' change per stratum or per chart inside the loop.
		With _grafico
			.NumeroClassi = m_o.DisIstNroCla
			.ColoreDatiCampione = m_o.DisIstColDat
			.CoefficienteTesti = m_o.DisDdpCoeTes
			.CoefficienteLinee = m_o.DisDdpCoeTrg
			.ColoreGraficoPopolazione = m_o.DisDdpColPop
			.ColoreGraficoMedia = m_o.DisDdpColMed
		End With

		'Ciclo sulle stratigrafie.
		Dim _h1, _h2, _h3, _dri, _drs, _fii, _fis, _sui, _sus, _vsi, _vss As Double
		Dim _i1, _i2 As Integer
		Dim _pol_h As G2dPoligono
		Dim _has_dati As Boolean
		Dim _ris As ModCarTerRisultati
		' Each stratum that overlaps the depth window gets one frame; strata wholly outside it
		' produce nothing.
		For _ist As Integer = 0 To m_d.Stratigrafia.StrNumero - 1
			'Simbologia
			_grafico.Prefisso = String.Format("StaStr{0}Par{1}", _ist, par)
			'Quota strato
			Call m_d.Stratigrafia.StrZInd(_ist, _h1, _h2)
			'Se nella quota di disegno, altrimenti strato successivo
			If _h2 >= m_ddi_zmax Then
			Else
				'Se nella quota di disegno, altrimenti strato precedente
				If _h1 <= m_ddi_zmin Then
				Else
					'Profondita' iniziale e finale
					_h1 = Math.Min(_h1, m_ddi_zmax)
					' _h1 is the upper and _h2 the lower level of the stratum. Strata whose lower
					' level is at or above m_ddi_zmax, or whose upper level is at or below
					' m_ddi_zmin, are skipped, and the rest are clipped to the window. Example
					' with a window from 0 to -20: a stratum from 2 to -5 becomes 0 to -5.
					_h2 = Math.Max(_h2, m_ddi_zmin)
					'Disegno, se lo spessore non e' nullo
					If _h1 > _h2 Then
						'Disegno le gabbie
						_pol_h = New G2dPoligono(4)
						' The y position is the distance below m_ddi_zmax times m_ddi_scve,
						' measured down from p0.y. Vertices 0 and 1 sit at the lower level and 3
						' and 2 at the upper one, so Vertice(3).y - Vertice(0).y is the frame
						' height. Example: zmax 0, scale 10, levels 0 and -5 give offsets 0 and
						' -50, height 50.
						_pol_h.Vertice(0) = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - _h2) * m_ddi_scve)
						_pol_h.Vertice(1) = _pol_h.Vertice(0).Traslato(lar, 0)
						_pol_h.Vertice(3) = New G2dPunto(p0.x, p0.y - (m_ddi_zmax - _h1) * m_ddi_scve)
						_pol_h.Vertice(2) = _pol_h.Vertice(3).Traslato(lar, 0)
						' The frame is drawn before the data check, so strata without records or
						' results still show their box.
						dis.AggiungiPoligono(_pol_h, String.Empty, Color.Black, m_str_dgc, m_sre_dgs)
						'Risultati da disegnare
						Call Geo.IndiciDatiQuote(m_d.ProvaCpt(icpt), _h1, _h2, _i1, _i2)
						' Data exist only when IndiciDatiQuote returns a non-negative, ordered
						' index range of CPT records between the two clipped levels.
						_has_dati = (_i1 >= 0 AndAlso _i2 >= 0 AndAlso _i2 >= _i1)
						If Not _has_dati Then
							'Scrivo che non ci sono risultati
							Dim _tes As String = String.Concat("Nessuna", Environment.NewLine, "registrazione")
							' With no records the note is rotated by π/2 and anchored at the
							' lower-right vertex. The frame height and width are swapped as box
							' width and height so the text runs along the column, and the margin
							' is a twentieth of the frame height.
							Dim _mgn As G2d.MarginiRett = New G2d.MarginiRett((_pol_h.Vertice(3).y - _pol_h.Vertice(0).y) / 20)
							dis.AggiungiCasellaTesto(_pol_h.Vertice(1), _pol_h.Vertice(3).y - _pol_h.Vertice(0).y, _pol_h.Vertice(1).x - _pol_h.Vertice(0).x, _tes, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, _mgn, String.Empty, Color.Black, m_ste_tno)
						Else
							' All four parameter branches follow the same pattern. Nothing is
							' drawn inside the frame when the method is inactive for this stratum
							' or when par is none of these four.
							Select Case par
								Case Geo.Parametro.Dr
									If m_d.MetodiInterpretazione(_ist).IntCptDrAttivo Then
										' One chart is drawn per active Dr correlation, stacked in
										' equal slots of the frame.
										Dim _mc() As Geo.CptCorrelazioneDr = m_d.MetodiInterpretazione(_ist).IntCptDr.ElencoMetodiAttivi
										If _mc.Length > 0 Then
											'Spessore
											Dim _sst As Double = 1.0 / _mc.Length
											_grafico.Larghezza = 0.8 * lar
											' The chart width leaves 10% of lar on each side, and
											' the height is 70% of a slot, capped at 1.2 times the
											' width. Example: frame height 100, lar 50, two
											' correlations give width 40 and height min(35, 48) =
											' 35.
											_grafico.Altezza = Math.Min(0.7 * (_pol_h.Vertice(3).y - _pol_h.Vertice(0).y) / _mc.Length, 1.2 * _grafico.Larghezza)
											For imc As Integer = 0 To _mc.Length - 1
												'Disegno
												_h2 = 1 - _sst * (imc + 1) + _sst / 10
												_h3 = 1 - _sst * imc - _sst / 10
												' The origin sits 10% of lar right of the frame's
												' left edge, at the slot fraction of the frame
												' height. Example: a frame 100 high puts imc 0 at 55
												' above the frame bottom, reaching 90 with a height
												' of 35.
												_grafico.Origine = New G2dPunto(_pol_h.Vertice(0).x + 0.1 * lar, _pol_h.Vertice(0).y + _h2 * (_pol_h.Vertice(3).y - _pol_h.Vertice(0).y))
												' Dr is plotted in percent with no unit conversion,
												' so the X factor is 1.
												_grafico.CoefValoriX = 1
												_grafico.CoefValoriY = 100
												' Results for this stratum and CPT test are indexed
												' by _ist and icpt.
												_ris = m_r
												'Dati
												Dim _rs As GeoIntCptDr.Risultati = _ris.IntCpt(_ist, icpt).Dr
												'Opzioni del grafico e assi
												_grafico.TitoloDiagramma = String.Concat("Prova CPT - Dr", Environment.NewLine, _
																					  GeoInterpretazione.CptDrNome(_mc(imc)))
												_grafico.TitoloAsseX = "Dr [%]"
												_grafico.TitoloAsseY = "Densità di probabilità [%]"
												'
												Dim _med As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(_rs.IndiciStatistici(_mc(imc)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(_ist).Terra.ClasseTerreno, Geo.Parametro.Dr)
												' The distributions use the current stratum's soil
												' class and the correlation of this slot, so each
												' slot gets its own curves.
												Dim _pop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(_rs.IndiciStatistici(_mc(imc)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(_ist).Terra.ClasseTerreno, Geo.Parametro.Dr)
												'Disegno
												If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
													'Approccio statistico
													Dim _mv As Double = _rs.IndiciStatistici(_mc(imc)).IndiciPosizione.MediaAritmetica
													' Indefinito approach: only the arithmetic mean is
													' marked, as in the single-chart routines.
													StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(_mc(imc)), Nothing, _pop, Nothing, _mv, Nothing, dis, _grafico)
												Else
													'Disegno
													_dri = _rs.Caratteristico05(_mc(imc))
													_drs = _rs.Caratteristico95(_mc(imc))
													' The characteristic values are stored in variables
													' declared before the stratum loop; each chart
													' overwrites them before they are passed on.
													StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(_mc(imc)), _med, _pop, _dri, Nothing, _drs, dis, _grafico)
												End If
											Next
										Else
											'Scrivo che non ci sono risultati
											Dim _tes As String = String.Concat("Nessuna", Environment.NewLine, "elaborazione")
											Dim _mgn As G2d.MarginiRett = New G2d.MarginiRett((_pol_h.Vertice(3).y - _pol_h.Vertice(0).y) / 20)
											' The method is active but has no correlation
											' selected, so "Nessuna elaborazione" is written
											' vertically in the frame, like the no-records note.
											dis.AggiungiCasellaTesto(_pol_h.Vertice(1), _pol_h.Vertice(3).y - _pol_h.Vertice(0).y, _pol_h.Vertice(1).x - _pol_h.Vertice(0).x, _tes, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, _mgn, String.Empty, Color.Black, m_ste_tno)
										End If
									End If
								Case Geo.Parametro.Fi
									If m_d.MetodiInterpretazione(_ist).IntCptFiAttivo Then
										' Same layout as Dr, using the active Fi correlations and
										' Fi results of this stratum.
										Dim _mc() As Geo.CptCorrelazioneFi = m_d.MetodiInterpretazione(_ist).IntCptFi.ElencoMetodiAttivi
										If _mc.Length > 0 Then
											'Spessore
											Dim _sst As Double = 1.0 / _mc.Length
											_grafico.Larghezza = 0.8 * lar
											_grafico.Altezza = Math.Min(0.7 * (_pol_h.Vertice(3).y - _pol_h.Vertice(0).y) / _mc.Length, 1.2 * _grafico.Larghezza)
											For imc As Integer = 0 To _mc.Length - 1
												'Disegno
												_h2 = 1 - _sst * (imc + 1) + _sst / 10
												_h3 = 1 - _sst * imc - _sst / 10
												' The slot placement matches the Dr branch, so
												' changes to the layout have to be repeated in all
												' four branches.
												_grafico.Origine = New G2dPunto(_pol_h.Vertice(0).x + 0.1 * lar, _pol_h.Vertice(0).y + _h2 * (_pol_h.Vertice(3).y - _pol_h.Vertice(0).y))
												' Converts from degrees into the angle unit of the
												' unit system.
												_grafico.CoefValoriX = UMis.FattoreConversioneAngoloPiano(UMis.UnitaAngoloPiano.Grado, ind.UMSistema.UMAngoloPiano)
												_grafico.CoefValoriY = 100
												_ris = m_r
												'Dati
												Dim _rs As GeoIntCptFi.Risultati = _ris.IntCpt(_ist, icpt).Fi
												'Opzioni del grafico e assi
												_grafico.TitoloDiagramma = String.Concat("Prova CPT - Ø", Environment.NewLine, _
																					  GeoInterpretazione.CptFiNome(_mc(imc)))
												' The axis title uses the unit-system angle symbol,
												' the same unit the X factor converts into.
												_grafico.TitoloAsseX = String.Concat("Ø [", ind.UMSistema.Simbolo(UMisGrandezza.AngoloPiano), "]")
												_grafico.TitoloAsseY = "Densità di probabilità [%]"
												'
												Dim _med As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(_rs.IndiciStatistici(_mc(imc)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(_ist).Terra.ClasseTerreno, Geo.Parametro.Fi)
												Dim _pop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(_rs.IndiciStatistici(_mc(imc)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(_ist).Terra.ClasseTerreno, Geo.Parametro.Fi)
												'Disegno
												If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
													'Approccio statistico
													Dim _mv As Double = _rs.IndiciStatistici(_mc(imc)).IndiciPosizione.MediaAritmetica
													' Indefinito approach: only the mean of this Fi
													' correlation is marked.
													StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(_mc(imc)), Nothing, _pop, Nothing, _mv, Nothing, dis, _grafico)
												Else
													'Disegno
													_fii = _rs.Caratteristico05(_mc(imc))
													_fis = _rs.Caratteristico95(_mc(imc))
													' The Fi characteristic values fill the outer slots
													' with the mean distribution.
													StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(_mc(imc)), _med, _pop, _fii, Nothing, _fis, dis, _grafico)
												End If
											Next
										Else
											'Scrivo che non ci sono risultati
											Dim _tes As String = String.Concat("Nessuna", Environment.NewLine, "elaborazione")
											Dim _mgn As G2d.MarginiRett = New G2d.MarginiRett((_pol_h.Vertice(3).y - _pol_h.Vertice(0).y) / 20)
											' No Fi correlation is selected, so the vertical note
											' is written in the frame.
											dis.AggiungiCasellaTesto(_pol_h.Vertice(1), _pol_h.Vertice(3).y - _pol_h.Vertice(0).y, _pol_h.Vertice(1).x - _pol_h.Vertice(0).x, _tes, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, _mgn, String.Empty, Color.Black, m_ste_tno)
										End If
									End If
								Case Geo.Parametro.Su
									If m_d.MetodiInterpretazione(_ist).IntCptSuAttivo Then
										' Same layout as Dr, using the active Su correlations and
										' Su results of this stratum.
										Dim _mc() As Geo.CptCorrelazioneSu = m_d.MetodiInterpretazione(_ist).IntCptSu.ElencoMetodiAttivi
										If _mc.Length > 0 Then
											'Spessore
											Dim _sst As Double = 1.0 / _mc.Length
											_grafico.Larghezza = 0.8 * lar
											_grafico.Altezza = Math.Min(0.7 * (_pol_h.Vertice(3).y - _pol_h.Vertice(0).y) / _mc.Length, 1.2 * _grafico.Larghezza)
											For imc As Integer = 0 To _mc.Length - 1
												'Disegno
												_h2 = 1 - _sst * (imc + 1) + _sst / 10
												_h3 = 1 - _sst * imc - _sst / 10
												_grafico.Origine = New G2dPunto(_pol_h.Vertice(0).x + 0.1 * lar, _pol_h.Vertice(0).y + _h2 * (_pol_h.Vertice(3).y - _pol_h.Vertice(0).y))
												' Converts from daN/cm² into the stress unit of the
												' convention settings, which also give the axis
												' label.
												_grafico.CoefValoriX = UMis.FattoreConversionePressione(UMis.UnitaPressione.DecaNewtonAlCentimetro2, ind.UMConvenzioni.UMTensioni)
												_grafico.CoefValoriY = 100
												_ris = m_r
												'Dati
												Dim _rs As GeoIntCptSu.Risultati = _ris.IntCpt(_ist, icpt).Su
												'Opzioni del grafico e assi
												_grafico.TitoloDiagramma = String.Concat("Prova CPT - Su", Environment.NewLine, _
																					  GeoInterpretazione.CptSuNome(_mc(imc)))
												' The Su axis symbol comes from the conventions,
												' like the conversion factor, and not from the unit
												' system.
												_grafico.TitoloAsseX = String.Concat("Su [", ind.UMConvenzioni.Simbolo(UMisConvenzioni.Tipologia.Tensioni), "]")
												_grafico.TitoloAsseY = "Densità di probabilità [%]"
												'
												Dim _med As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(_rs.IndiciStatistici(_mc(imc)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(_ist).Terra.ClasseTerreno, Geo.Parametro.Su)
												Dim _pop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(_rs.IndiciStatistici(_mc(imc)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(_ist).Terra.ClasseTerreno, Geo.Parametro.Su)
												'Disegno
												If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
													'Approccio statistico
													Dim _mv As Double = _rs.IndiciStatistici(_mc(imc)).IndiciPosizione.MediaAritmetica
													' Indefinito approach: only the mean of this Su
													' correlation is marked.
													StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(_mc(imc)), Nothing, _pop, Nothing, _mv, Nothing, dis, _grafico)
												Else
													'Disegno
													_sui = _rs.Caratteristico05(_mc(imc))
													_sus = _rs.Caratteristico95(_mc(imc))
													' The Su characteristic values fill the outer slots
													' with the mean distribution.
													StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(_mc(imc)), _med, _pop, _sui, Nothing, _sus, dis, _grafico)
												End If
											Next
										Else
											'Scrivo che non ci sono risultati
											Dim _tes As String = String.Concat("Nessuna", Environment.NewLine, "elaborazione")
											Dim _mgn As G2d.MarginiRett = New G2d.MarginiRett((_pol_h.Vertice(3).y - _pol_h.Vertice(0).y) / 20)
											' No Su correlation is selected, so the vertical note
											' is written in the frame.
											dis.AggiungiCasellaTesto(_pol_h.Vertice(1), _pol_h.Vertice(3).y - _pol_h.Vertice(0).y, _pol_h.Vertice(1).x - _pol_h.Vertice(0).x, _tes, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, _mgn, String.Empty, Color.Black, m_ste_tno)
										End If
									End If
								Case Geo.Parametro.Vs
									If m_d.MetodiInterpretazione(_ist).IntCptVsAttivo Then
										' Same layout as Dr, using the active Vs correlations and
										' Vs results of this stratum.
										Dim _mc() As Geo.CptCorrelazioneVs = m_d.MetodiInterpretazione(_ist).IntCptVs.ElencoMetodiAttivi
										If _mc.Length > 0 Then
											'Spessore
											Dim _sst As Double = 1.0 / _mc.Length
											_grafico.Larghezza = 0.8 * lar
											_grafico.Altezza = Math.Min(0.7 * (_pol_h.Vertice(3).y - _pol_h.Vertice(0).y) / _mc.Length, 1.2 * _grafico.Larghezza)
											For imc As Integer = 0 To _mc.Length - 1
												'Disegno
												_h2 = 1 - _sst * (imc + 1) + _sst / 10
												_h3 = 1 - _sst * imc - _sst / 10
												_grafico.Origine = New G2dPunto(_pol_h.Vertice(0).x + 0.1 * lar, _pol_h.Vertice(0).y + _h2 * (_pol_h.Vertice(3).y - _pol_h.Vertice(0).y))
												' Converts from centimetres per second into the velocity
												' unit of the unit system.
												_grafico.CoefValoriX = UMis.FattoreConversioneVelocita(UMis.UnitaVelocita.CentimetroAlSecondo, ind.UMSistema.UMVelocita)
												_grafico.CoefValoriY = 100
												_ris = m_r
												'Dati
												Dim _rs As GeoIntCptVs.Risultati = _ris.IntCpt(_ist, icpt).Vs
												'Opzioni del grafico e assi
												_grafico.TitoloDiagramma = String.Concat("Prova CPT - Vs", Environment.NewLine, _
																					  GeoInterpretazione.CptVsNome(_mc(imc)))
												' The velocity symbol in the axis title matches the
												' unit the X factor converts into.
												_grafico.TitoloAsseX = String.Concat("Vs [", ind.UMSistema.Simbolo(UMisGrandezza.Velocita), "]")
												_grafico.TitoloAsseY = "Densità di probabilità [%]"
												'
												Dim _med As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(_rs.IndiciStatistici(_mc(imc)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(_ist).Terra.ClasseTerreno, Geo.Parametro.Vs)
												Dim _pop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(_rs.IndiciStatistici(_mc(imc)), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(_ist).Terra.ClasseTerreno, Geo.Parametro.Vs)
												'Disegno
												If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
													'Approccio statistico
													Dim _mv As Double = _rs.IndiciStatistici(_mc(imc)).IndiciPosizione.MediaAritmetica
													' Indefinito approach: only the mean of this Vs
													' correlation is marked.
													StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(_mc(imc)), Nothing, _pop, Nothing, _mv, Nothing, dis, _grafico)
												Else
													'Disegno
													_vsi = _rs.Caratteristico05(_mc(imc))
													_vss = _rs.Caratteristico95(_mc(imc))
													' The Vs characteristic values fill the outer slots
													' with the mean distribution.
													StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(_mc(imc)), _med, _pop, _vsi, Nothing, _vss, dis, _grafico)
												End If
											Next
										Else
											'Scrivo che non ci sono risultati
											Dim _tes As String = String.Concat("Nessuna", Environment.NewLine, "elaborazione")
											Dim _mgn As G2d.MarginiRett = New G2d.MarginiRett((_pol_h.Vertice(3).y - _pol_h.Vertice(0).y) / 20)
											' No Vs correlation is selected, so the vertical note
											' is written in the frame.
											dis.AggiungiCasellaTesto(_pol_h.Vertice(1), _pol_h.Vertice(3).y - _pol_h.Vertice(0).y, _pol_h.Vertice(1).x - _pol_h.Vertice(0).x, _tes, Math.PI / 2, G2d.Allineamento.Centrato, Cad.MCAdattamento.Adatta, _mgn, String.Empty, Color.Black, m_ste_tno)
										End If
									End If
							End Select
						End If
					End If
				End If
			End If
		Next
	End Sub

	''' <summary>
	''' Disegna il significato statistico CPT per correlazione.
	''' </summary>
	''' <param name="dis">Disegno</param>
	''' <param name="istr">Indice della stratigrafia</param>
	''' <param name="icpt">Indice della prova CPT</param>
	''' <param name="mc">Correlazione</param>
	''' <param name="ind">Indicazioni per il disegno</param>
	''' <remarks></remarks>
	Private Sub DisegnaCptSta(ByVal dis As ICadDisegno, _
						   ByVal istr As Integer, ByVal icpt As Integer, ByVal mc As Geo.CptCorrelazioneDr, _
						   ByVal ind As IndicazioniDisegno)
		Dim st As UMis.OpzTesto = UMis.OpzTesto.Predefinito
		'Definisco l'oggetto GraficoPopolazione
		Dim _grafico As New StatDisegnoCad.OpzioniGrafico
		' This overload draws one Dr chart for correlation mc of stratum istr and test icpt in a
		' fixed 400 by 400 frame at the origin, like the SPT chart. It has five parameters against
		' six for the column routine.
		With _grafico
			.Origine = G2dPunto.Zero
			.Larghezza = 400
			.Altezza = 400
			.NumeroClassi = m_o.DisIstNroCla
			.ColoreDatiCampione = m_o.DisIstColDat
			.CoefficienteTesti = m_o.DisDdpCoeTes
			.CoefficienteLinee = m_o.DisDdpCoeTrg
			.ColoreGraficoPopolazione = m_o.DisDdpColPop
			.ColoreGraficoMedia = m_o.DisDdpColMed
			' As in the SPT chart, the prefix carries only the stratum index.
			.Prefisso = String.Format("StaStr{0}", istr)
		End With
		'Dati
		Dim _rs As GeoIntCptDr.Risultati = m_r.IntCpt(istr, icpt).Dr
		'Opzioni del grafico e assi
		_grafico.TitoloDiagramma = String.Concat("Prova CPT - Dr", Environment.NewLine, _
											  GeoInterpretazione.CptDrNome(mc))
		'Unita' di misura
		With _grafico
			' Dr needs no unit conversion; the Y factor of 100 goes with the percent axis title.
			.CoefValoriX = 1
			.CoefValoriY = 100
		End With
		_grafico.TitoloAsseX = "Dr [%]"
		_grafico.TitoloAsseY = "Densità di probabilità [%]"
		'
		Dim _med As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzioneMedia(_rs.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Geo.Parametro.Dr)
		' Both distributions use the stratum's soil class and the statistics options from m_d,
		' with the parameter fixed to Dr.
		Dim _pop As IStatDistribuzione = GeoInterpretazione.CalcolaDistribuzionePopolazione(_rs.IndiciStatistici(mc), m_d.IntOpzCalcolo.OpzioniStatistica, m_d.Stratigrafia.Strato(istr).Terra.ClasseTerreno, Geo.Parametro.Dr)
		'Disegno
		If m_d.IntOpzCalcolo.OpzioniStatistica.ApproccioStatisticoSituazione = GeoInterpretazione.MetodoStatisticoSituazione.Indefinito Then
			'Approccio statistico
			Dim _mv As Double = _rs.IndiciStatistici(mc).IndiciPosizione.MediaAritmetica
			' Indefinito approach: only the arithmetic mean of correlation mc is marked.
			StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(mc), Nothing, _pop, Nothing, _mv, Nothing, dis, _grafico)
		Else
			'Disegno
			Dim _dri As Double = _rs.Caratteristico05(mc)
			Dim _drs As Double = _rs.Caratteristico95(mc)
			' Otherwise the 5% and 95% Dr characteristic values are marked along with the mean
			' distribution.
			StatDisegnoCad.DisegnaValoriCaratteristici(_rs.IndiciStatistici(mc), _med, _pop, _dri, Nothing, _drs, dis, _grafico)
		End If
	End Sub

End Class
