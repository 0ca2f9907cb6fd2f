' Computes, for one terrain triangle, what the rockfall trajectories passing over it produce:
' minimum and maximum kinetic energy, speed and height above the slope, each with the index of the
' trajectory that set it, plus distribution statistics and a mean + 1.645·σ value for boulder
' diameter, mass, speed, energy and height. Calcola first checks that a vertex or the centroid
' lies in the trajectories' circumscribed polygon. It then tests each active trajectory three
' ways: profile events on the triangle, barrier crossings whose base falls on it, and, only when
' neither finds anything, flight segments passing over it. Each positive result updates the
' running extremes through AggiornaDatiTr/AggiornaDatiCo and adds samples to lists that are
' reduced to statistics at the end. AzzeraDati must run first, because the extreme updates depend
' on its -1 index sentinel.
Option Strict On
Imports System.Math
Imports [IS].Matematica
Imports [IS].Geometria
Imports [IS].Parsing
Imports [IS].Grafica

Partial Public NotInheritable Class GeoCadutaMassi3D

#Region "Nested type: DatiTriangolo"

	Partial Public NotInheritable Class DatiTriangolo


		''' <summary>
		''' Calcolo indici statistici triangolo
		''' </summary>
		Friend Sub Calcola(
		 ByVal itr As Integer,
		 ByVal dg As DatiAnalisiGeometria,
		 ByVal dtr As DatiAnalisiTraiettorie,
		 ByVal dpr As DatiProfilo,
		 ByVal bar As IList(Of DatiBarriera),
		 ByVal opz As OpzioniCalcolo
		 )

			' Resets every extreme to 0 with index -1 and replaces each StatIndici, so a triangle
			' rejected below keeps zeroed results instead of values left over from a previous
			' call.
			AzzeraDati()

			' The "_tr" lists collect samples from every kind of passage (own events, barrier
			' crossings, flight); the "_co" lists collect samples only from the trajectory's own
			' profile events on this triangle; itr_fe collects trajectories that end here.
			Dim itr_tr As List(Of Integer), itr_co As List(Of Integer), itr_fe As List(Of Integer)
			Dim dma_tr As List(Of Double), mma_tr As List(Of Double), vel_tr As List(Of Double), etr_tr As List(Of Double), hpr_tr As List(Of Double)
			Dim dma_co As List(Of Double), mma_co As List(Of Double), vel_co As List(Of Double), etr_co As List(Of Double)
			Dim inizio As Boolean

			' Determina se almeno un vertice o il  baricentro stanno in zona significativa
			Dim vtr As G3dPunto() = New G3dPunto(2) {}
			' Fills vtr with the triangle's three 3D vertices.
			dpr.DatiTriangolo(itr, vtr)
			inizio = False

			' Accumulates the centroid in plan, using x and y only.
			Dim bar_tr As G2dPunto = G2dPunto.Zero

			' The loop stops at the first vertex inside the polygon. The centroid is needed only
			' when no vertex is inside, and in that case all three iterations ran, so bar_tr holds
			' the full sum. Example: vertex x values 0, 3 and 6 give a sum of 9, then a centroid x
			' of 3.
			For k As Integer = 0 To 2
				bar_tr.x += vtr(k).x : bar_tr.y += vtr(k).y
				Dim v2 As New G2dPunto(vtr(k).x, vtr(k).y)
				If dtr.PoligonoCircoscritto.Contiene(v2) Then
					inizio = True
					Exit For
				End If
			Next
			If Not inizio Then
				bar_tr.x /= 3.0 : bar_tr.y /= 3.0
				If dtr.PoligonoCircoscritto.Contiene(bar_tr) Then
					inizio = True
				End If
			End If
			' A triangle with no vertex and no centroid inside the polygon gets empty index arrays
			' and leaves before the statistics, so every value stays as AzzeraDati set it.
			If Not inizio Then
				m_itr_tr = New Integer() {}
				m_itr_co = New Integer() {}
				m_itr_fe = New Integer() {}
				Exit Sub
			End If

			itr_tr = New List(Of Integer)
			hpr_tr = New List(Of Double)
			etr_tr = New List(Of Double)
			vel_tr = New List(Of Double)
			dma_tr = New List(Of Double)
			mma_tr = New List(Of Double)

			itr_co = New List(Of Integer)
			etr_co = New List(Of Double)
			vel_co = New List(Of Double)
			dma_co = New List(Of Double)
			mma_co = New List(Of Double)

			itr_fe = New List(Of Integer)


			' ciclo sulle traiettorie (senza volare approfondito) ...........................
			For im As Integer = 0 To dtr.NumeroTraiettorie - 1

				'controllo se traiettoria è disattivata
				If dtr(im) Is Nothing OrElse dtr(im).Disattiva = True Then Continue For

				' controlla se sul triangolo ci sono eventi propri .........................
				Dim at_co As Integer

				Dim emin_co As Double, emax_co As Double, vmin_co As Double, vmax_co As Double
				' at_co is 0 when no profile event hits this triangle, 1 when some do, and 2 when
				' one of them is the trajectory's last event.
				at_co = AnalisiEventiProfilo(itr, im, dtr, emin_co, emax_co, vmin_co, vmax_co)

				' Own events update both the competence and the overall extremes; heights are
				' passed as 0, 0, so such a trajectory can set the triangle's minimum height to 0.
				If at_co > 0 Then
					' aggiorna dati correnti di competenza triangolo
					AggiornaDatiCo(im, emin_co, emax_co, vmin_co, vmax_co)
					' aggiorna dati correnti di inizio massi
					AggiornaDatiTr(im, emin_co, emax_co, vmin_co, vmax_co, 0, 0)

					dma_co.Add(dtr(im).Masso.Diametro)
					mma_co.Add(dtr(im).Masso.Massa)
					' Samples take the minimum speed but the maximum energy among this
					' trajectory's events on the triangle.
					vel_co.Add(vmin_co)
					etr_co.Add(emax_co)

					dma_tr.Add(dtr(im).Masso.Diametro)
					mma_tr.Add(dtr(im).Masso.Massa)
					vel_tr.Add(vmin_co)
					etr_tr.Add(emax_co)

					' Own-profile passages record a height above the slope of 0.
					hpr_tr.Add(0)

					itr_tr.Add(im)
					itr_co.Add(im)
					' A trajectory whose final event lies on this triangle is counted as stopping
					' here.
					If at_co = 2 Then itr_fe.Add(im)
				End If

				' controlla se sul triangolo ensitrono barriere ..............................
				Dim at_b As Integer

				Dim emin_b As Double, emax_b As Double, vmin_b As Double, vmax_b As Double, hmin_b As Double, hmax_b As Double
				' Stays -1 when barrier results are disabled, so the later "<= 0" tests treat the
				' trajectory as having no barrier crossings here.
				at_b = -1
				If opz.RisultatiBarriereSuVersante Then
					at_b = AnalisiEventiBarriere(itr, im, dpr, bar, dg, dtr, emin_b, emax_b, vmin_b, vmax_b, hmin_b, hmax_b)
				End If

				' A trajectory with both own events and barrier crossings adds two samples to each
				' _tr list but is listed once in itr_tr (guarded by at_co <= 0). A barrier stop is
				' added to itr_fe only if the profile check has not already added it.
				If at_b > 0 Then
					' aggiorna dati correnti di inizio massi
					AggiornaDatiTr(im, emin_b, emax_b, vmin_b, vmax_b, hmin_b, hmax_b)

					dma_tr.Add(dtr(im).Masso.Diametro)
					mma_tr.Add(dtr(im).Masso.Massa)
					vel_tr.Add(vmin_b)
					etr_tr.Add(emax_b)
					hpr_tr.Add(hmin_b)
					If at_co <= 0 Then itr_tr.Add(im)
					If at_co <> 2 AndAlso at_b = 2 Then itr_fe.Add(im)
				End If

				' se non ci sono eventi propri sul triangolo.................................
				' controlla se la traiettoria attraversa il triangolo in volo lungo tratti
				If at_co <= 0 AndAlso at_b <= 0 Then

					' controlla se sul triangolo ci sono tratti corrispondenti al volo .....
					Dim ati As Boolean, emin_t As Double, emax_t As Double, vmin_t As Double, vmax_t As Double, hmin_t As Double, hmax_t As Double
					' Flight segments are examined only when the trajectory has neither profile
					' events nor barrier crossings on this triangle, so each trajectory reaches
					' itr_tr through at most one branch.
					ati = AnalisiTrattiProfilo(itr, im, dpr, bar, dg, dtr, opz, emin_t, emax_t, vmin_t, vmax_t, hmin_t, hmax_t)
					If ati Then
						' aggiorna dati correnti di inizio massi
						AggiornaDatiTr(im, emin_t, emax_t, vmin_t, vmax_t, hmin_t, hmax_t)

						dma_tr.Add(dtr(im).Masso.Diametro)
						mma_tr.Add(dtr(im).Masso.Massa)
						' Flight samples use the maximum speed, unlike the event samples above,
						' which use the minimum.
						vel_tr.Add(vmax_t)
						etr_tr.Add(emax_t)
						hpr_tr.Add(hmin_t)

						itr_tr.Add(im)
					End If

				End If

			Next

			' aggiorna archivio indici delle traiettorie attive per punto
			m_itr_tr = itr_tr.ToArray()
			' The index arrays keep ascending trajectory order, because trajectories are visited
			' in order of im.
			m_itr_co = itr_co.ToArray()
			m_itr_fe = itr_fe.ToArray()

			' Calcola indici statistici inizio traiettoria ........................
			Dim nvar As Double, devaz As Double, st_c As Double

			' Each block takes the arithmetic mean and ScartoQuadraticoMedioN over the whole list
			' (0 to Count-1) and adds the standard normal 95% quantile (about 1.645) times that
			' deviation. Example: mean 2.0 and deviation 0.5 give 2.0 + 1.645·0.5 ≈ 2.82.
			m_tr_dma_ind.Calcola(dma_tr, 0, dma_tr.Count - 1)
			nvar = m_tr_dma_ind.IndiciPosizione.MediaAritmetica
			devaz = m_tr_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			st_c = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			m_tr_dma_95 = nvar + st_c * devaz

			m_tr_mma_ind.Calcola(mma_tr, 0, mma_tr.Count - 1)
			nvar = m_tr_mma_ind.IndiciPosizione.MediaAritmetica
			devaz = m_tr_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			st_c = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			m_tr_mma_95 = nvar + st_c * devaz

			m_tr_vel_ind.Calcola(vel_tr, 0, vel_tr.Count - 1)
			nvar = m_tr_vel_ind.IndiciPosizione.MediaAritmetica
			devaz = m_tr_vel_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			st_c = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			m_tr_vel_95 = nvar + st_c * devaz

			m_tr_etr_ind.Calcola(etr_tr, 0, etr_tr.Count - 1)
			nvar = m_tr_etr_ind.IndiciPosizione.MediaAritmetica
			devaz = m_tr_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			st_c = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			m_tr_etr_95 = nvar + st_c * devaz

			m_tr_hpr_ind.Calcola(hpr_tr, 0, hpr_tr.Count - 1)
			nvar = m_tr_hpr_ind.IndiciPosizione.MediaAritmetica
			devaz = m_tr_hpr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			st_c = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			m_tr_hpr_95 = nvar + st_c * devaz


			' Calcola indici statistici competenza triangolo ......................
			m_co_dma_ind.Calcola(dma_co, 0, dma_co.Count - 1)
			' Competence statistics follow the same mean + 1.645·σ rule, built only from
			' own-profile samples; they have no height series, because those passages always
			' record height 0.
			nvar = m_co_dma_ind.IndiciPosizione.MediaAritmetica
			devaz = m_co_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			st_c = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			m_co_dma_95 = nvar + st_c * devaz

			m_co_mma_ind.Calcola(mma_co, 0, mma_co.Count - 1)
			nvar = m_co_mma_ind.IndiciPosizione.MediaAritmetica
			devaz = m_co_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			st_c = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			m_co_mma_95 = nvar + st_c * devaz

			m_co_vel_ind.Calcola(vel_co, 0, vel_co.Count - 1)
			nvar = m_co_vel_ind.IndiciPosizione.MediaAritmetica
			devaz = m_co_vel_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			st_c = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			m_co_vel_95 = nvar + st_c * devaz

			m_co_etr_ind.Calcola(etr_co, 0, etr_co.Count - 1)
			nvar = m_co_etr_ind.IndiciPosizione.MediaAritmetica
			devaz = m_co_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			st_c = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			m_co_etr_95 = nvar + st_c * devaz

		End Sub


		''' <summary>
		''' Indici competenza/corsa traiettorie in triangolo
		''' </summary>
		''' <paramname="im">Indice traiettoria</paramname>
		''' <paramname="emin">Minima energia nel triangolo sulla traiettoria</paramname>
		''' <paramname="emax">Massima energia nel triangolo sulla traiettoria</paramname>
		''' <paramname="vmin">Minima velocita nel triangolo sulla traiettoria</paramname>
		''' <paramname="vmax">Massima velocita nel triangolo sulla traiettoria</paramname>
		Private Function AnalisiEventiProfilo(
		 ByVal itr As Integer,
		 ByVal im As Integer,
		 ByVal dtr As DatiAnalisiTraiettorie,
		 ByRef emin As Double,
		 ByRef emax As Double,
		 ByRef vmin As Double,
		 ByRef vmax As Double) As Integer

			' at stays 0 unless some event is of type Profilo and its IndiceA equals this
			' triangle's index.
			Dim at As Integer = 0

			' caso traiettorie che passano sul triangolo ensitrono eventi registrati ..............24
			For ievn As Integer = 0 To dtr(im).NumeroEventi - 1
				Dim trgev As Boolean = (dtr(im)(ievn).Tipo = TipoEvento.Profilo AndAlso dtr(im)(ievn).IndiceA = itr)
				If trgev Then
					' The first matching event overwrites the ByRef outputs, and later ones only
					' widen them. Each event contributes both EnergiaTr0/EnergiaTr1 and both speed
					' moduli. Example: energies (10, 14) and then (12, 9) give emin 9 and emax 14.
					If at > 0 Then
						emax = Max(emax, Max(dtr(im)(ievn).EnergiaTr0, dtr(im)(ievn).EnergiaTr1))
						emin = Min(emin, Min(dtr(im)(ievn).EnergiaTr0, dtr(im)(ievn).EnergiaTr1))
						vmax = Max(vmax, Max(dtr(im)(ievn).Velocita0.Modulo, dtr(im)(ievn).Velocita1.Modulo))
						vmin = Min(vmin, Min(dtr(im)(ievn).Velocita0.Modulo, dtr(im)(ievn).Velocita1.Modulo))
					Else
						emax = Max(dtr(im)(ievn).EnergiaTr0, dtr(im)(ievn).EnergiaTr1)
						emin = Min(dtr(im)(ievn).EnergiaTr0, dtr(im)(ievn).EnergiaTr1)
						vmax = Max(dtr(im)(ievn).Velocita0.Modulo, dtr(im)(ievn).Velocita1.Modulo)
						vmin = Min(dtr(im)(ievn).Velocita0.Modulo, dtr(im)(ievn).Velocita1.Modulo)
					End If
					at = 1
					' at becomes 2 only when the matching event is the trajectory's last one;
					' since that is the final iteration, it cannot fall back to 1.
					If ievn = dtr(im).NumeroEventi - 1 Then at = 2
				End If
			Next
			' When 0 is returned, the ByRef outputs are untouched; Calcola reads them only when
			' the result is positive.
			Return at
		End Function

		''' <summary>
		''' Indici competenza/corsa traiettorie in triangolo
		''' </summary>
		''' <paramname="im">Indice traiettoria</paramname>
		''' <paramname="emin">Minima energia nel triangolo sulla traiettoria</paramname>
		''' <paramname="emax">Massima energia nel triangolo sulla traiettoria</paramname>
		''' <paramname="vmin">Minima velocita nel triangolo sulla traiettoria</paramname>
		''' <paramname="vmax">Massima velocita nel triangolo sulla traiettoria</paramname>
		Private Function AnalisiTrattiProfilo(
		 ByVal itr As Integer,
		 ByVal im As Integer,
		 ByVal dpr As DatiProfilo,
		 ByVal bar As IList(Of DatiBarriera),
		 ByVal dg As DatiAnalisiGeometria,
		 ByVal dtr As DatiAnalisiTraiettorie,
		 ByVal opz As OpzioniCalcolo,
		 ByRef emin As Double,
		 ByRef emax As Double,
		 ByRef vmin As Double,
		 ByRef vmax As Double,
		 ByRef hmin As Double,
		 ByRef hmax As Double) As Boolean

			Dim evn As G3dPunto, vel As G3dVettore
			Dim evz As G3dVettore
			Dim dst As Double, vlm As G3dVettore
			Dim lsg As G3dVettore
			Dim evt As G3dPunto, hpr As G3dPunto
			Dim int As G3dPunto
			Dim tev As Double

			' determina inzio versante ....................................................24
			Dim vtr As G3dPunto() = New G3dPunto(2) {}

			' Besides the vertices, the triangle's versor evz is fetched; it is used later to
			' measure the height of the flight point above the triangle's plane.
			dpr.DatiTriangolo(itr, vtr)
			evz = dg.VersoreTriangolo(itr)

			' determina se almeno un vertice o il  baricentro stanno in zona significativa
			Dim atr As Boolean = False

			' caso traiettorie che passano sul triangolo ensitrono tratti di volo ininterrotto ....24
			For ievn As Integer = 0 To dtr(im).NumeroEventi - 2
				' Only segments whose motion after event ievn is flight are examined; the loop
				' stops one event early because it reads event ievn + 1.
				Dim mte As Boolean = (dtr(im)(ievn).Moto1 = TipoMoto.Volo)
				If mte Then
					' determinazione inizio e fine segmento lungo traiettoria
					evn = dtr(im)(ievn).Punto : evn.z = 0
					' Both endpoints are flattened to z = 0, so the crossing test runs in plan.
					Dim evs As G3dPunto = dtr(im)(ievn + 1).Punto : evs.z = 0
					lsg = New G3dVettore(evn, evs)
					dst = lsg.Modulo
					' Segments shorter in plan than the vertex tolerance are skipped; this also
					' keeps the division by dst away from zero.
					If dst <= (opz.PrecisioneVertici()) Then Continue For
					lsg *= (1 / dst)
					' lsg × Kz is horizontal and perpendicular to the segment, so the plane
					' through evn with this normal is the vertical plane containing the flight
					' path.
					vlm = lsg.ProdVett(G3dVettore.VersoreKz)
					Dim nit As Integer = 0, ips = G3dPunto.Zero
					' cerca intersezione con lati triangolo
					For ilt As Integer = 0 To 2
						' Each triangle edge, from vertex ilt to the next one (wrapping through
						' Mod 3), is cut by that vertical plane; only ist = 1 is taken as a usable
						' crossing point.
						Dim ist As Integer = G3d.IntersecaSegmentoPiano(vtr(ilt), vtr((ilt + 1) Mod 3), evn, vlm, int, opz.PrecisioneVertici())
						If ist = 1 Then
							' verifica intersezione tra estremi segmento
							Dim dt0 As Double = G3d.PosizionePuntoPiano(int, evn, lsg)
							Dim dt1 As Double = G3d.PosizionePuntoPiano(int, evs, lsg)
							If dt0 * dt1 < 0 Then
								ips.Somma(int.x, int.y, int.z) : nit += 1
							End If
						End If
					Next
					' analisi risultati intersezione
					If nit > 0 Then
						' Averages the accepted crossings; when two edges are crossed, ips is the
						' midpoint of the path's chord across the triangle.
						ips.Moltiplica(1.0 / nit)
						' Asks the trajectory for the time tev, point evt and velocity vel at the
						' passage nearest ips; when it returns False, the segment contributes
						' nothing.
						Dim evh As Boolean = dtr(im).IstanteEvento(dpr, bar, ips, lsg, ievn, tev, evt, vel, opz)
						If evh Then
							' energia corrente
							Dim ecr As Double = dtr(im).Masso.EnergiaCineticaTraslazionale(vel)
							' attezza punto impatto (potenziale)
							G3d.ProiettaPuntoSuPiano(evt, vtr(0), evz, hpr)
							' Height is the z difference between the flight point and its
							' projection hpr on the triangle's plane, clamped so that a point
							' below the plane counts as 0.
							Dim ahx As Double = Max(evt.z - hpr.z, 0.0)
							' Same first-then-widen pattern as the event analyses; a segment gives
							' a single value, so min and max start out equal.
							If atr Then
								emax = Max(emax, ecr) : emin = Min(emin, ecr)
								vmax = Max(vmax, vel.Modulo) : vmin = Min(vmin, vel.Modulo)
								hmax = Max(hmax, ahx) : hmin = Min(hmin, ahx)
							Else
								emax = ecr : emin = ecr
								vmax = vel.Modulo : vmin = vel.Modulo
								hmax = ahx : hmin = ahx
							End If
							atr = True
						End If
					End If
				End If
			Next

			' When False is returned, the ByRef outputs are untouched.
			Return atr
		End Function

		''' <summary>
		''' Indici attraversamento barriere lungo traiettorie in triangolo
		''' </summary>
		''' <paramname="im">Indice traiettoria</paramname>
		''' <paramname="emin">Minima energia nel triangolo sulla traiettoria</paramname>
		''' <paramname="emax">Massima energia nel triangolo sulla traiettoria</paramname>
		''' <paramname="vmin">Minima velocita nel triangolo sulla traiettoria</paramname>
		''' <paramname="vmax">Massima velocita nel triangolo sulla traiettoria</paramname>
		Private Function AnalisiEventiBarriere(
		 ByVal itr As Integer,
		 ByVal im As Integer,
		 ByVal dpr As DatiProfilo,
		 ByVal bar As IList(Of DatiBarriera),
		 ByVal dg As DatiAnalisiGeometria,
		 ByVal dtr As DatiAnalisiTraiettorie,
		 ByRef emin As Double,
		 ByRef emax As Double,
		 ByRef vmin As Double,
		 ByRef vmax As Double,
		 ByRef hmin As Double,
		 ByRef hmax As Double) As Integer

			Dim at As Integer = 0

			' caso traiettorie che attraversano barriere ..........................................24
			For ievn As Integer = 0 To dtr(im).NumeroEventi - 1
				' Only events of type Barriera are considered; their IndiceA is read as a barrier
				' index.
				Dim trgev As Boolean = (dtr(im)(ievn).Tipo = TipoEvento.Barriera)
				If trgev Then
					' The inner loop picks out the one barrier whose index equals IndiceA and
					' skips it when its type is Nullo.
					For ib As Integer = 0 To bar.Count - 1
						' barriere non nulle
						If Not dtr(im)(ievn).IndiceA = ib OrElse bar(ib).Tipologia.Tipo = TipoBarriera.Nullo Then Continue For
						' roiettazione evento su base della barriera (proiezione su base barriera)
						Dim evn As G3dPunto = dtr(im)(ievn).Punto, itr_b As Integer
						' Projects the event point vertically onto the barrier base; the result is
						' the index of the triangle under the base, and evn.z afterwards serves as
						' the base height.
						itr_b = dg.ProiettaSuBaseBarriera(ib, dpr, evn, G3dVettore.VersoreKz, evn)
						' controlla il triangolo della base
						Dim dfp As Double
						' A crossing counts only when the barrier base lies on this triangle, even
						' if the event point itself lies over another one.
						If itr_b = itr Then
							' differenza quota relativa base barriere
							dfp = dtr(im)(ievn).Punto.z - evn.z
							' Height of the crossing above the barrier base, clamped at 0.
							' Example: an event at z 3.2 over a base at 1.0 gives 2.2; an event
							' below the base gives 0.
							dfp = Max(dfp, 0.0)

							If at > 0 Then
								emax = Max(emax, Max(dtr(im)(ievn).EnergiaTr0, dtr(im)(ievn).EnergiaTr1))
								emin = Min(emin, Min(dtr(im)(ievn).EnergiaTr0, dtr(im)(ievn).EnergiaTr1))
								vmax = Max(vmax, Max(dtr(im)(ievn).Velocita0.Modulo, dtr(im)(ievn).Velocita1.Modulo))
								vmin = Min(vmin, Min(dtr(im)(ievn).Velocita0.Modulo, dtr(im)(ievn).Velocita1.Modulo))
								hmin = Min(hmin, dfp)
								hmax = Max(hmax, dfp)
							Else
								emax = Max(dtr(im)(ievn).EnergiaTr0, dtr(im)(ievn).EnergiaTr1)
								emin = Min(dtr(im)(ievn).EnergiaTr0, dtr(im)(ievn).EnergiaTr1)
								vmax = Max(dtr(im)(ievn).Velocita0.Modulo, dtr(im)(ievn).Velocita1.Modulo)
								vmin = Min(dtr(im)(ievn).Velocita0.Modulo, dtr(im)(ievn).Velocita1.Modulo)
								hmin = dfp
								hmax = dfp
							End If
							at = 1
							' As for profile events, 2 marks a barrier crossing that is the
							' trajectory's last event.
							If ievn = dtr(im).NumeroEventi - 1 Then at = 2
						End If
					Next
				End If
			Next
			Return at
		End Function


		''' <summary>
		''' Sets the same values as the DatiGruppoTriangoli constructor, except the index arrays,
		''' which Calcola assigns itself on every path.
		''' </summary>
		Private Sub AzzeraDati()

			' triangolo
			m_tr_emax = 0 : m_tr_itemax = -1
			m_tr_emin = 0 : m_tr_itemin = -1
			m_tr_vmax = 0 : m_tr_itvmax = -1
			m_tr_vmin = 0 : m_tr_itvmin = -1
			m_tr_hmax = 0 : m_tr_ithmax = -1
			m_tr_hmin = 0 : m_tr_ithmin = -1

			m_tr_dma_ind = New StatIndici() : m_tr_dma_95 = 0.0
			m_tr_mma_ind = New StatIndici() : m_tr_mma_95 = 0.0
			m_tr_vel_ind = New StatIndici() : m_tr_vel_95 = 0.0
			m_tr_etr_ind = New StatIndici() : m_tr_etr_95 = 0.0
			m_tr_hpr_ind = New StatIndici() : m_tr_hpr_95 = 0.0

			' competenza triangolo
			m_co_emax = 0 : m_co_itemax = -1
			m_co_emin = 0 : m_co_itemin = -1
			m_co_vmax = 0 : m_co_itvmax = -1
			m_co_vmin = 0 : m_co_itvmin = -1

			m_co_dma_ind = New StatIndici() : m_co_dma_95 = 0.0
			m_co_mma_ind = New StatIndici() : m_co_mma_95 = 0.0
			m_co_vel_ind = New StatIndici() : m_co_vel_95 = 0.0
			m_co_etr_ind = New StatIndici() : m_co_etr_95 = 0.0

		End Sub

		''' <summary>
		''' Index -1 means "not set yet", so the first call copies its values unconditionally. The
		''' strict comparisons keep the earliest trajectory on ties. Example: emax values 5 (im 2),
		''' 8 (im 4) and 8 (im 7) leave 8 with index 4.
		''' </summary>
		Private Sub AggiornaDatiTr(ByVal im As Integer, ByVal emin As Double, ByVal emax As Double, ByVal vmin As Double, ByVal vmax As Double, ByVal hmin As Double, ByVal hmax As Double)
			' triangolo
			If m_tr_itemax < 0 OrElse m_tr_emax < emax Then m_tr_itemax = im : m_tr_emax = emax
			If m_tr_itemin < 0 OrElse m_tr_emin > emin Then m_tr_itemin = im : m_tr_emin = emin
			If m_tr_itvmax < 0 OrElse m_tr_vmax < vmax Then m_tr_itvmax = im : m_tr_vmax = vmax
			If m_tr_itvmin < 0 OrElse m_tr_vmin > vmin Then m_tr_itvmin = im : m_tr_vmin = vmin
			If m_tr_ithmax < 0 OrElse m_tr_hmax < hmax Then m_tr_ithmax = im : m_tr_hmax = hmax
			If m_tr_ithmin < 0 OrElse m_tr_hmin > hmin Then m_tr_ithmin = im : m_tr_hmin = hmin
		End Sub

		''' <summary>
		''' Same rule for the competence extremes, which have no height values.
		''' </summary>
		Private Sub AggiornaDatiCo(ByVal im As Integer, ByVal emin As Double, ByVal emax As Double, ByVal vmin As Double, ByVal vmax As Double)
			' competenza triangolo
			If m_co_itemax < 0 OrElse m_co_emax < emax Then m_co_itemax = im : m_co_emax = emax
			If m_co_itemin < 0 OrElse m_co_emin > emin Then m_co_itemin = im : m_co_emin = emin
			If m_co_itvmax < 0 OrElse m_co_vmax < vmax Then m_co_itvmax = im : m_co_vmax = vmax
			If m_co_itvmin < 0 OrElse m_co_vmin > vmin Then m_co_itvmin = im : m_co_vmin = vmin
		End Sub

	End Class

#End Region


	Partial Public NotInheritable Class DatiGruppoTriangoli

		''' <summary>
		''' Indici delle traiettorie con eventi sul triangolo
		''' </summary>
		Private m_itr_tr As Integer()


		''' <summary>
		''' Indici delle traiettorie che corrono su un triangolo
		''' </summary>
		Private m_itr_co As Integer()

		''' <summary>
		''' Indici delle traiettorie che fermano sul triangolo
		''' </summary>
		Private m_itr_fe As Integer()

		''' <summary>
		''' Extremes over all passages, each paired with the index of the trajectory that set it;
		''' the index is -1 and the value 0 while no trajectory has contributed.
		''' </summary>
		Private m_tr_emax As Double
		Private m_tr_itemax As Integer, m_tr_emin As Double, m_tr_itemin As Integer
		Private m_tr_vmax As Double, m_tr_itvmax As Integer, m_tr_vmin As Double, m_tr_itvmin As Integer
		Private m_tr_hmax As Double, m_tr_ithmax As Integer, m_tr_hmin As Double, m_tr_ithmin As Integer
		''' <summary>
		''' Each StatIndici holds the distribution of one sample series; the matching _95 field
		''' holds mean + 1.645·σ of that series.
		''' </summary>
		Private m_tr_dma_ind As StatIndici, m_tr_dma_95 As Double
		Private m_tr_mma_ind As StatIndici, m_tr_mma_95 As Double
		Private m_tr_vel_ind As StatIndici, m_tr_vel_95 As Double
		Private m_tr_etr_ind As StatIndici, m_tr_etr_95 As Double
		Private m_tr_hpr_ind As StatIndici, m_tr_hpr_95 As Double

		''' <summary>
		''' Competence extremes and statistics, built only from the trajectories' own profile events
		''' on the triangle.
		''' </summary>
		Private m_co_emax As Double
		Private m_co_itemax As Integer, m_co_emin As Double, m_co_itemin As Integer
		Private m_co_vmax As Double, m_co_itvmax As Integer, m_co_vmin As Double, m_co_itvmin As Integer
		Private m_co_dma_ind As StatIndici, m_co_dma_95 As Double
		Private m_co_mma_ind As StatIndici, m_co_mma_95 As Double
		Private m_co_vel_ind As StatIndici, m_co_vel_95 As Double
		Private m_co_etr_ind As StatIndici, m_co_etr_95 As Double

		''' <summary>
		''' Starts with empty index arrays, so the counts read 0 and no index lookup succeeds before
		''' any calculation.
		''' </summary>
		Friend Sub New()

			' triangolo
			m_itr_tr = New Integer() {}
			m_itr_co = New Integer() {}
			m_itr_fe = New Integer() {}

			' triangolo
			m_tr_emax = 0 : m_tr_itemax = -1
			m_tr_emin = 0 : m_tr_itemin = -1
			m_tr_vmax = 0 : m_tr_itvmax = -1
			m_tr_vmin = 0 : m_tr_itvmin = -1
			m_tr_hmax = 0 : m_tr_ithmax = -1
			m_tr_hmin = 0 : m_tr_ithmin = -1

			m_tr_dma_ind = New StatIndici() : m_tr_dma_95 = 0.0
			m_tr_mma_ind = New StatIndici() : m_tr_mma_95 = 0.0
			m_tr_vel_ind = New StatIndici() : m_tr_vel_95 = 0.0
			m_tr_etr_ind = New StatIndici() : m_tr_etr_95 = 0.0
			m_tr_hpr_ind = New StatIndici() : m_tr_hpr_95 = 0.0

			' competenza triangolo
			m_co_emax = 0 : m_co_itemax = -1
			m_co_emin = 0 : m_co_itemin = -1
			m_co_vmax = 0 : m_co_itvmax = -1
			m_co_vmin = 0 : m_co_itvmin = -1

			m_co_dma_ind = New StatIndici() : m_co_dma_95 = 0.0
			m_co_mma_ind = New StatIndici() : m_co_mma_95 = 0.0
			m_co_vel_ind = New StatIndici() : m_co_vel_95 = 0.0
			m_co_etr_ind = New StatIndici() : m_co_etr_95 = 0.0
		End Sub


		''' <summary>
		''' Count of trajectories that pass over the triangle by any of the three routes; valid
		''' indices for IndTr run from 0 to NumTr - 1.
		''' </summary>
		Public ReadOnly Property NumTr As Integer
			Get
				Return m_itr_tr.Length
			End Get
		End Property
		''' <summary>
		''' Default property, so record(i) returns the i-th trajectory index directly.
		''' </summary>
		Default Public ReadOnly Property IndTr(ByVal ind As Integer) As Integer
			Get
				Return m_itr_tr(ind)
			End Get
		End Property

		''' <summary>
		''' Trajectories with their own profile events on the triangle, a subset of those counted by
		''' NumTr.
		''' </summary>
		Public ReadOnly Property NumCo As Integer
			Get
				Return m_itr_co.Length
			End Get
		End Property
		Public ReadOnly Property IndCo(ByVal ind As Integer) As Integer
			Get
				Return m_itr_co(ind)
			End Get
		End Property

		''' <summary>
		''' Trajectories whose last event, a profile event or a barrier crossing, lies on this
		''' triangle.
		''' </summary>
		Public ReadOnly Property NumFe As Integer
			Get
				Return m_itr_fe.Length
			End Get
		End Property
		Public ReadOnly Property IndFe(ByVal ind As Integer) As Integer
			Get
				Return m_itr_fe(ind)
			End Get
		End Property


		''' <summary>
		''' The minimum and maximum energy, speed and height values below each pair with a
		''' trajectory index that is -1 when no trajectory has contributed.
		''' </summary>
		Public ReadOnly Property TrMaxEcin As Double
			Get
				Return m_tr_emax
			End Get
		End Property
		Public ReadOnly Property TrIndMaxEcin As Integer
			Get
				Return m_tr_itemax
			End Get
		End Property
		Public ReadOnly Property TrMinEcin As Double
			Get
				Return m_tr_emin
			End Get
		End Property
		Public ReadOnly Property TrIndMinEcin As Integer
			Get
				Return m_tr_itemin
			End Get
		End Property
		Public ReadOnly Property TrMaxVtr As Double
			Get
				Return m_tr_vmax
			End Get
		End Property
		Public ReadOnly Property TrIndMaxVtr As Integer
			Get
				Return m_tr_itvmax
			End Get
		End Property
		Public ReadOnly Property TrMinVtr As Double
			Get
				Return m_tr_vmin
			End Get
		End Property
		Public ReadOnly Property TrIndMinVtr As Integer
			Get
				Return m_tr_itvmin
			End Get
		End Property
		''' <summary>
		''' Heights come from flight points above the triangle's plane and from barrier crossings
		''' above their base; own-profile passages contribute 0.
		''' </summary>
		Public ReadOnly Property TrMaxHpr As Double
			Get
				Return m_tr_hmax
			End Get
		End Property
		Public ReadOnly Property TrIndMaxHpr As Integer
			Get
				Return m_tr_ithmax
			End Get
		End Property
		Public ReadOnly Property TrMinHpr As Double
			Get
				Return m_tr_hmin
			End Get
		End Property
		Public ReadOnly Property TrIndMinHpr As Integer
			Get
				Return m_tr_ithmin
			End Get
		End Property

		''' <summary>
		''' Statistics over every passage sample; a trajectory with both own events and barrier
		''' crossings contributes two samples.
		''' </summary>
		Public ReadOnly Property TrStatDiametroMasso As StatIndici
			Get
				Return m_tr_dma_ind
			End Get
		End Property
		''' <summary>
		''' Mean plus 1.645 times the population deviation of the diameters; it stays 0 for
		''' triangles outside the polygon.
		''' </summary>
		Public ReadOnly Property TrStatDiametroMasso95 As Double
			Get
				Return m_tr_dma_95
			End Get
		End Property
		Public ReadOnly Property TrStatMassaMasso As StatIndici
			Get
				Return m_tr_mma_ind
			End Get
		End Property
		Public ReadOnly Property TrStatMassaMasso95 As Double
			Get
				Return m_tr_mma_95
			End Get
		End Property
		Public ReadOnly Property TrStatVel As StatIndici
			Get
				Return m_tr_vel_ind
			End Get
		End Property
		Public ReadOnly Property TrStatVel95 As Double
			Get
				Return m_tr_vel_95
			End Get
		End Property
		Public ReadOnly Property TrStatEtr As StatIndici
			Get
				Return m_tr_etr_ind
			End Get
		End Property
		Public ReadOnly Property TrStatEtr95 As Double
			Get
				Return m_tr_etr_95
			End Get
		End Property
		Public ReadOnly Property TrStatHpr As StatIndici
			Get
				Return m_tr_hpr_ind
			End Get
		End Property
		Public ReadOnly Property TrStatHpr95 As Double
			Get
				Return m_tr_hpr_95
			End Get
		End Property


		''' <summary>
		''' Competence extremes come from own profile events only; their indices are also -1 when no
		''' trajectory has contributed.
		''' </summary>
		Public ReadOnly Property CoMaxEcin As Double
			Get
				Return m_co_emax
			End Get
		End Property
		Public ReadOnly Property CoIndMaxEcin As Integer
			Get
				Return m_co_itemax
			End Get
		End Property
		Public ReadOnly Property CoMinEcin As Double
			Get
				Return m_co_emin
			End Get
		End Property
		Public ReadOnly Property CoIndMinEcin As Integer
			Get
				Return m_co_itemin
			End Get
		End Property
		Public ReadOnly Property CoMaxVtr As Double
			Get
				Return m_co_vmax
			End Get
		End Property
		Public ReadOnly Property CoIndMaxVtr As Integer
			Get
				Return m_co_itvmax
			End Get
		End Property
		Public ReadOnly Property CoMinVtr As Double
			Get
				Return m_co_vmin
			End Get
		End Property
		Public ReadOnly Property CoIndMinVtr As Integer
			Get
				Return m_co_itvmin
			End Get
		End Property

		''' <summary>
		''' Competence statistics, built from one sample per trajectory with own events on the
		''' triangle.
		''' </summary>
		Public ReadOnly Property CoStatDiametroMasso As StatIndici
			Get
				Return m_co_dma_ind
			End Get
		End Property
		Public ReadOnly Property CoStatDiametroMasso95 As Double
			Get
				Return m_co_dma_95
			End Get
		End Property
		Public ReadOnly Property CoStatMassaMasso As StatIndici
			Get
				Return m_co_mma_ind
			End Get
		End Property
		Public ReadOnly Property CoStatMassaMasso95 As Double
			Get
				Return m_co_mma_95
			End Get
		End Property
		Public ReadOnly Property CoStatVel As StatIndici
			Get
				Return m_co_vel_ind
			End Get
		End Property
		Public ReadOnly Property CoStatVel95 As Double
			Get
				Return m_co_vel_95
			End Get
		End Property
		Public ReadOnly Property CoStatEtr As StatIndici
			Get
				Return m_co_etr_ind
			End Get
		End Property
		Public ReadOnly Property CoStatEtr95 As Double
			Get
				Return m_co_etr_95
			End Get
		End Property


	End Class

End Class
