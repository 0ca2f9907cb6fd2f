' Computes statistics of block trajectories over a 2D profile, per barrier and per vertical
' section, and holds per-segment results. DatiAnalisiSezioni lays out a sorted set of abscissas
' over the profile's X range, with near-equal values merged, and creates one DatiSezione per
' abscissa. It then runs each section's Calcola as an independent action, possibly in parallel.
' Each DatiSezione walks the active trajectories, samples energy, speed and height above the
' profile where a path meets its abscissa, and keeps extremes with the producing trajectory index
' plus StatIndici and a mean + z·sigma value at 0.95. Compito.Calcola does the same for one
' barrier through the shared result object, while DatiSegmento only holds values and their initial
' state.
Option Strict On
Option Explicit On

Imports System.Drawing.Drawing2D

Imports IS_MideVanBase.Sistema
Imports IS_MideVanBase.Geometria
Imports IS_MideVanBase.Script

Partial Public NotInheritable Class GeoCadutaMassi2D


	' CLASSE ANALISI BARRIERE
	Partial Public NotInheritable Class DatiAnalisiBarriere
		Partial Friend Class DatiCondivisi
			Partial Friend Class Compito
				''' <summary>
				''' Rebuilds the statistics of barrier IndiceBarriera. It resets the extremes first, then
				''' gathers the trajectories that have a barrier event whose Indice is IndiceBarriera.
				''' </summary>
				Public Sub Calcola()
					' Extremes are reset before the scan so nothing from an earlier run survives.
					' If no event of this barrier is found, AggiornaBarriera is never called and
					' the -1 indices stay as they are.
					Me.Condivisi.Risultato.m_MaxEcin(Me.IndiceBarriera) = 0.0
					Me.Condivisi.Risultato.m_MaxEcit(Me.IndiceBarriera) = -1
					Me.Condivisi.Risultato.m_MinEcin(Me.IndiceBarriera) = 0.0
					Me.Condivisi.Risultato.m_MinEcit(Me.IndiceBarriera) = -1
					Me.Condivisi.Risultato.m_MaxVel(Me.IndiceBarriera) = 0.0
					Me.Condivisi.Risultato.m_MaxVet(Me.IndiceBarriera) = -1
					Me.Condivisi.Risultato.m_MinVel(Me.IndiceBarriera) = 0.0
					Me.Condivisi.Risultato.m_MinVet(Me.IndiceBarriera) = -1
					Me.Condivisi.Risultato.m_MaxHim(Me.IndiceBarriera) = 0.0
					Me.Condivisi.Risultato.m_MaxHit(Me.IndiceBarriera) = -1
					Me.Condivisi.Risultato.m_MinHim(Me.IndiceBarriera) = 0.0
					Me.Condivisi.Risultato.m_MinHit(Me.IndiceBarriera) = -1
					' A barrier of type Nullo is not scanned at all: it gets an empty trajectory
					' list, fresh StatIndici objects and 95 values of 0.
					If Me.Condivisi.Barriere(Me.IndiceBarriera).Tipologia.Tipo = TipoBarriera.Nullo Then
						Dim tr_co As Integer() = {}
						Me.Condivisi.Risultato.m_itr_co(Me.IndiceBarriera) = tr_co
						Me.Condivisi.Risultato.m_dma_ind(Me.IndiceBarriera) = New StatIndici
						Me.Condivisi.Risultato.m_dma_95(Me.IndiceBarriera) = 0.0
						Me.Condivisi.Risultato.m_mma_ind(Me.IndiceBarriera) = New StatIndici
						Me.Condivisi.Risultato.m_mma_95(Me.IndiceBarriera) = 0.0
						Me.Condivisi.Risultato.m_him_ind(Me.IndiceBarriera) = New StatIndici
						Me.Condivisi.Risultato.m_him_95(Me.IndiceBarriera) = 0.0
						Me.Condivisi.Risultato.m_vel_ind(Me.IndiceBarriera) = New StatIndici
						Me.Condivisi.Risultato.m_vel_95(Me.IndiceBarriera) = 0.0
						Me.Condivisi.Risultato.m_etr_ind(Me.IndiceBarriera) = New StatIndici
						Me.Condivisi.Risultato.m_etr_95(Me.IndiceBarriera) = 0.0
					Else
						' Collects the indices of active trajectories that have an event on this
						' barrier.
						Dim tr_co As New SdaVetInteri
						For itr As Integer = 0 To Me.Condivisi.Traiettorie.NumeroTraiettorie - 1
							' Deactivated trajectories feed neither the index list nor the
							' extremes.
							If Me.Condivisi.Traiettorie(itr).Disattiva Then Continue For
							For iev As Integer = 0 To Me.Condivisi.Traiettorie(itr).NumeroEventi - 1
								If Me.Condivisi.Traiettorie(itr)(iev).Tipo = TipoEvento.Barriera AndAlso
								 Me.Condivisi.Traiettorie(itr)(iev).Indice = Me.IndiceBarriera Then
									' A trajectory that hits this barrier several times is added
									' once per event here, and AggiornaBarriera runs for each of
									' those events.
									tr_co.Aggiungi(itr)
									Me.Condivisi.Risultato.AggiornaBarriera(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, itr, iev)
								End If
							Next
						Next
						' Sorting and then removing repeats leaves each trajectory once, in
						' ascending order: events from trajectories 7, 3, 3 give 3, 7.
						tr_co.OrdCrescente()
						tr_co.OrdEliminaDoppi()
						Me.Condivisi.Risultato.m_itr_co(Me.IndiceBarriera) = tr_co.ToArray
						' Each quantity follows one pattern: the result object builds its
						' StatIndici for this barrier, then the 95 value is the arithmetic mean
						' plus z times ScartoQuadraticoMedioN. Here z is the standard normal
						' quantile at 0.95, about 1.645. For example, a mean of 2.0 with a spread
						' of 0.5 gives 2.0 + 1.645 × 0.5 ≈ 2.82.
						Me.Condivisi.Risultato.m_dma_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraDma(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
						Dim muht As Double = Me.Condivisi.Risultato.m_dma_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
						Dim sigma As Double = Me.Condivisi.Risultato.m_dma_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
						Dim x As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
						Me.Condivisi.Risultato.m_dma_95(Me.IndiceBarriera) = muht + x * sigma
						Me.Condivisi.Risultato.m_mma_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraMma(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
						muht = Me.Condivisi.Risultato.m_mma_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
						sigma = Me.Condivisi.Risultato.m_mma_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
						x = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
						Me.Condivisi.Risultato.m_mma_95(Me.IndiceBarriera) = muht + x * sigma
						Me.Condivisi.Risultato.m_him_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraHim(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
						muht = Me.Condivisi.Risultato.m_him_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
						sigma = Me.Condivisi.Risultato.m_him_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
						x = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
						Me.Condivisi.Risultato.m_him_95(Me.IndiceBarriera) = muht + x * sigma
						Me.Condivisi.Risultato.m_vel_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraVel(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
						muht = Me.Condivisi.Risultato.m_vel_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
						sigma = Me.Condivisi.Risultato.m_vel_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
						x = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
						Me.Condivisi.Risultato.m_vel_95(Me.IndiceBarriera) = muht + x * sigma
						Me.Condivisi.Risultato.m_etr_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraEtr(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
						muht = Me.Condivisi.Risultato.m_etr_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
						sigma = Me.Condivisi.Risultato.m_etr_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
						x = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
						Me.Condivisi.Risultato.m_etr_95(Me.IndiceBarriera) = muht + x * sigma
					End If
				End Sub
			End Class
		End Class
	End Class

	''' <summary>
	''' Results at one vertical section x = X. They cover how many active trajectories reach it and
	''' the extreme energy, speed and height above the profile, each with the trajectory index that
	''' produced it. They also hold StatIndici of block diameter, block mass, height, speed and
	''' energy, with their mean + z·sigma values.
	''' </summary>
	Public NotInheritable Class DatiSezione

		Private m_n As String
		Private m_xs As Double

		''' <summary>
		''' Number of active trajectories that reach the section, counted once each however many
		''' samples they give.
		''' </summary>
		Private m_ntr As Integer
		Private m_emax As Double
		''' <summary>
		''' Each extreme is paired with the trajectory index that set it. An index of -1 means no
		''' sample has arrived yet, and the value beside it then stays 0.0.
		''' </summary>
		Private m_itemax As Integer
		Private m_emin As Double
		Private m_itemin As Integer
		Private m_vmax As Double
		Private m_itvmax As Integer
		Private m_vmin As Double
		Private m_itvmin As Integer
		Private m_hmax As Double
		Private m_ithmax As Integer
		Private m_hmin As Double
		Private m_ithmin As Integer
		Private m_dma_ind As StatIndici
		Private m_dma_95 As Double
		Private m_mma_ind As StatIndici
		Private m_mma_95 As Double
		Private m_hpr_ind As StatIndici
		Private m_hpr_95 As Double
		Private m_vtr_ind As StatIndici
		Private m_vtr_95 As Double
		Private m_etr_ind As StatIndici
		Private m_etr_95 As Double

		''' <summary>
		''' Section with an empty name at x = 0 and every result in its initial state.
		''' </summary>
		Friend Sub New()
			Me.New(String.Empty, 0.0)
		End Sub

		Friend Sub New(ByVal ns As String, ByVal xs As Double)
			Me.m_n = ns
			Me.m_xs = xs
			Me.m_ntr = 0
			Me.m_emax = 0.0
			Me.m_itemax = -1
			Me.m_emin = 0.0
			Me.m_itemin = -1
			Me.m_vmax = 0.0
			Me.m_itvmax = -1
			Me.m_vmin = 0.0
			Me.m_itvmin = -1
			Me.m_hmax = 0.0
			Me.m_ithmax = -1
			Me.m_hmin = 0.0
			Me.m_ithmin = -1
			Me.m_dma_ind = New StatIndici
			Me.m_dma_95 = 0.0
			Me.m_mma_ind = New StatIndici
			Me.m_mma_95 = 0.0
			Me.m_hpr_ind = New StatIndici
			Me.m_hpr_95 = 0.0
			Me.m_vtr_ind = New StatIndici
			Me.m_vtr_95 = 0.0
			Me.m_etr_ind = New StatIndici
			Me.m_etr_95 = 0.0
		End Sub

		Public Property Nome() As String
			Get
				Return Me.m_n
			End Get
			Set(ByVal value As String)
				Me.m_n = value
			End Set
		End Property

		''' <summary>
		''' Changing X only stores the new abscissa; results stay those of the last Calcola until it
		''' runs again.
		''' </summary>
		Public Property X() As Double
			Get
				Return Me.m_xs
			End Get
			Friend Set(ByVal value As Double)
				Me.m_xs = value
			End Set
		End Property

		Public ReadOnly Property NumTr() As Integer
			Get
				Return Me.m_ntr
			End Get
		End Property

		Public ReadOnly Property MaxEcin() As Double
			Get
				Return Me.m_emax
			End Get
		End Property

		Public ReadOnly Property IndMaxEcin() As Integer
			Get
				Return Me.m_itemax
			End Get
		End Property

		Public ReadOnly Property MinEcin() As Double
			Get
				Return Me.m_emin
			End Get
		End Property

		Public ReadOnly Property IndMinEcin() As Integer
			Get
				Return Me.m_itemin
			End Get
		End Property

		Public ReadOnly Property MaxVtr() As Double
			Get
				Return Me.m_vmax
			End Get
		End Property

		Public ReadOnly Property IndMaxVtr() As Integer
			Get
				Return Me.m_itvmax
			End Get
		End Property

		Public ReadOnly Property MinVtr() As Double
			Get
				Return Me.m_vmin
			End Get
		End Property

		Public ReadOnly Property IndMinVtr() As Integer
			Get
				Return Me.m_itvmin
			End Get
		End Property

		Public ReadOnly Property MaxHpr() As Double
			Get
				Return Me.m_hmax
			End Get
		End Property

		Public ReadOnly Property IndMaxHpr() As Integer
			Get
				Return Me.m_ithmax
			End Get
		End Property

		Public ReadOnly Property MinHpr() As Double
			Get
				Return Me.m_hmin
			End Get
		End Property

		Public ReadOnly Property IndMinHpr() As Integer
			Get
				Return Me.m_ithmin
			End Get
		End Property

		Public ReadOnly Property StatDiametroMasso() As StatIndici
			Get
				Return Me.m_dma_ind
			End Get
		End Property

		Public ReadOnly Property StatDiametroMasso95() As Double
			Get
				Return Me.m_dma_95
			End Get
		End Property

		Public ReadOnly Property StatMassaMasso() As StatIndici
			Get
				Return Me.m_mma_ind
			End Get
		End Property

		Public ReadOnly Property StatMassaMasso95() As Double
			Get
				Return Me.m_mma_95
			End Get
		End Property

		''' <summary>
		''' StatHim and StatHim95 expose the height statistics kept in m_hpr_ind and m_hpr_95.
		''' </summary>
		Public ReadOnly Property StatHim() As StatIndici
			Get
				Return Me.m_hpr_ind
			End Get
		End Property

		Public ReadOnly Property StatHim95() As Double
			Get
				Return Me.m_hpr_95
			End Get
		End Property

		Public ReadOnly Property StatVel() As StatIndici
			Get
				Return Me.m_vtr_ind
			End Get
		End Property

		Public ReadOnly Property StatVel95() As Double
			Get
				Return Me.m_vtr_95
			End Get
		End Property

		Public ReadOnly Property StatEtr() As StatIndici
			Get
				Return Me.m_etr_ind
			End Get
		End Property

		Public ReadOnly Property StatEtr95() As Double
			Get
				Return Me.m_etr_95
			End Get
		End Property

		''' <summary>
		''' Rebuilds every result on each call. Each active trajectory is walked one segment at a
		''' time, from event iev to iev+1. The section is sampled when it falls on an event or
		''' inside a segment. Extremes are updated as samples arrive, and the five sample lists feed
		''' StatIndici at the end.
		''' </summary>
		Friend Sub Calcola(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo,
		 ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo)
			Me.m_ntr = 0
			Me.m_emax = 0.0
			Me.m_itemax = -1
			Me.m_emin = 0.0
			Me.m_itemin = -1
			Me.m_vmax = 0.0
			Me.m_itvmax = -1
			Me.m_vmin = 0.0
			Me.m_itvmin = -1
			Me.m_hmax = 0.0
			Me.m_ithmax = -1
			Me.m_hmin = 0.0
			Me.m_ithmin = -1
			' One entry per sample, not per trajectory: a path that crosses the section twice adds
			' two diameters and two masses.
			Dim dma As New List(Of Double)
			Dim mma As New List(Of Double)
			Dim him As New List(Of Double)
			Dim vel As New List(Of Double)
			Dim etr As New List(Of Double)
			For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
				If dtr(itr).Disattiva Then Continue For
				Dim trovato As Boolean = False
				' The loop stops at the second-to-last event because each step looks at the pair
				' iev, iev+1. A trajectory with fewer than two events is never sampled or counted.
				For iev As Integer = 0 To dtr(itr).NumeroEventi - 2
					' Case 1: event iev lies on the section within Precisione. Values both before
					' and after the event (suffix 0 and 1) go into the extremes, but only the
					' "before" ones are stored for statistics.
					If System.Math.Abs(Me.m_xs - dtr(itr)(iev).Punto.x) < opz.Precisione Then
						trovato = True
						Dim ene0 As Double = dtr(itr)(iev).EnergiaTr0
						Dim ene1 As Double = dtr(itr)(iev).EnergiaTr1
						Dim vmd0 As Double = dtr(itr)(iev).Velocita0.Modulo
						Dim vmd1 As Double = dtr(itr)(iev).Velocita1.Modulo
						Dim p As G2dPunto = dtr(itr)(iev).Punto
						Me.AggiornaDati(dpr, itr, ene0, vmd0)
						Me.AggiornaDati(dpr, itr, ene1, vmd1)
						Dim him0 As Double = Me.AggiornaDati(dpr, itr, p)
						dma.Add(dtr(itr).Masso.Diametro)
						mma.Add(dtr(itr).Masso.Massa)
						' Heights go into the list only when non-negative, so a failed projection
						' (-1) and points below the profile stay out.
						If him0 >= 0.0 Then him.Add(him0)
						vel.Add(vmd0)
						etr.Add(ene0)
					ElseIf System.Math.Abs(Me.m_xs - dtr(itr)(iev + 1).Punto.x) < opz.Precisione Then
						trovato = True
						' If iev+1 is not the last event, the next step meets it as event iev and
						' treats it as case 1, so skipping here prevents a double sample. With 4
						' events, a section on event 2 is skipped at iev=1 and taken at iev=2,
						' while one on event 3 is taken here at iev=2. trovato is already set, so
						' the trajectory still counts.
						If iev + 1 < dtr(itr).NumeroEventi - 1 Then Continue For
						Dim ene0 As Double = dtr(itr)(iev + 1).EnergiaTr0
						Dim ene1 As Double = dtr(itr)(iev + 1).EnergiaTr1
						Dim vmd0 As Double = dtr(itr)(iev + 1).Velocita0.Modulo
						Dim vmd1 As Double = dtr(itr)(iev + 1).Velocita1.Modulo
						Dim p As G2dPunto = dtr(itr)(iev + 1).Punto
						Me.AggiornaDati(dpr, itr, ene0, vmd0)
						Me.AggiornaDati(dpr, itr, ene1, vmd1)
						Dim him0 As Double = Me.AggiornaDati(dpr, itr, p)
						dma.Add(dtr(itr).Masso.Diametro)
						mma.Add(dtr(itr).Masso.Massa)
						If him0 >= 0.0 Then him.Add(him0)
						vel.Add(vmd0)
						etr.Add(ene0)
					Else
						' Case 3: the section lies inside the segment. Min and Max make the test
						' work whichever way the block moves along x. The ends are already covered
						' by cases 1 and 2, and the range is half-open, [x0, x1).
						Dim x0 As Double = System.Math.Min(dtr(itr)(iev).Punto.x, dtr(itr)(iev + 1).Punto.x)
						Dim x1 As Double = System.Math.Max(dtr(itr)(iev).Punto.x, dtr(itr)(iev + 1).Punto.x)
						If Me.m_xs >= x0 AndAlso Me.m_xs < x1 Then
							' trovato is set before the crossing is solved, so a trajectory counts
							' in NumTr even when IstanteEvento fails and no sample is added.
							trovato = True
							Dim its As Double = -1.0
							Dim ps As G2dPunto
							Dim vs As G2dVettore
							' IstanteEvento solves where segment iev reaches m_xs, giving the
							' instant its, the point ps and the velocity vs. A sample is taken
							' only when it succeeds with its greater than 0, and its energy comes
							' from vs through the block's EnergiaCineticaTraslazionale.
							If dtr(itr).IstanteEvento(dpr, bar, Me.m_xs, iev, its, ps, vs, opz) AndAlso its > 0.0 Then
								Dim ens As Double = dtr(itr).Masso.EnergiaCineticaTraslazionale(vs)
								Me.AggiornaDati(dpr, itr, ens, vs.Modulo)
								Dim hims As Double = Me.AggiornaDati(dpr, itr, ps)
								dma.Add(dtr(itr).Masso.Diametro)
								mma.Add(dtr(itr).Masso.Massa)
								If hims >= 0.0 Then him.Add(hims)
								vel.Add(vs.Modulo)
								etr.Add(ens)
							End If
						End If
					End If
				Next
				' Counts the trajectory once, however many of its segments touched the section.
				If trovato Then
					Me.m_ntr = Me.m_ntr + 1
				End If
			Next
			' Fresh StatIndici objects replace the previous ones and are fed each whole list,
			' index 0 to Count − 1. The 95 values use mean + z·sigma with z ≈ 1.645, as the
			' barrier task does.
			Me.m_dma_ind = New StatIndici
			Me.m_dma_ind.Calcola(dma, 0, dma.Count - 1)
			Dim muht As Double = Me.m_dma_ind.IndiciPosizione.MediaAritmetica()
			Dim sigma As Double = Me.m_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			Dim z95 As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			Me.m_dma_95 = muht + z95 * sigma
			Me.m_mma_ind = New StatIndici
			Me.m_mma_ind.Calcola(mma, 0, mma.Count - 1)
			muht = Me.m_mma_ind.IndiciPosizione.MediaAritmetica()
			sigma = Me.m_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			z95 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			Me.m_mma_95 = muht + z95 * sigma
			Me.m_hpr_ind = New StatIndici
			Me.m_hpr_ind.Calcola(him, 0, him.Count - 1)
			muht = Me.m_hpr_ind.IndiciPosizione.MediaAritmetica()
			sigma = Me.m_hpr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			z95 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			Me.m_hpr_95 = muht + z95 * sigma
			Me.m_vtr_ind = New StatIndici
			Me.m_vtr_ind.Calcola(vel, 0, vel.Count - 1)
			muht = Me.m_vtr_ind.IndiciPosizione.MediaAritmetica()
			sigma = Me.m_vtr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			z95 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			Me.m_vtr_95 = muht + z95 * sigma
			Me.m_etr_ind = New StatIndici
			Me.m_etr_ind.Calcola(etr, 0, etr.Count - 1)
			muht = Me.m_etr_ind.IndiciPosizione.MediaAritmetica()
			sigma = Me.m_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
			z95 = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95)
			Me.m_etr_95 = muht + z95 * sigma
		End Sub

		''' <summary>
		''' Updates the energy and speed extremes with the sample of trajectory im. A -1 index
		''' always lets the first sample in, so the placeholder 0.0 never competes: samples 5, 8, 3
		''' give max 8 and min 3. Comparisons are strict, so on a tie the earlier trajectory keeps
		''' the extreme.
		''' </summary>
		Private Sub AggiornaDati(ByVal dpr As DatiProfilo, ByVal im As Integer,
		 ByVal etr As Double, ByVal vtr As Double)
			If Me.m_itemax < 0 OrElse Me.m_emax < etr Then
				Me.m_itemax = im
				Me.m_emax = etr
			End If
			If Me.m_itemin < 0 OrElse Me.m_emin > etr Then
				Me.m_itemin = im
				Me.m_emin = etr
			End If
			If Me.m_itvmax < 0 OrElse Me.m_vmax < vtr Then
				Me.m_itvmax = im
				Me.m_vmax = vtr
			End If
			If Me.m_itvmin < 0 OrElse Me.m_vmin > vtr Then
				Me.m_itvmin = im
				Me.m_vmin = vtr
			End If
		End Sub

		''' <summary>
		''' Projects the point vertically, along VersoreJy, onto the profile and returns its height
		''' above it, ptr.y − pr.y. A point at y 12.0 over ground at 10.5 gives 1.5. A negative
		''' Proietta result means no projection and returns -1. Only heights above 0 update the
		''' extremes, but 0 and negative heights are still returned to the caller.
		''' </summary>
		Private Function AggiornaDati(ByVal dpr As DatiProfilo, ByVal im As Integer, ByVal ptr As G2dPunto) As Double
			Dim pr As G2dPunto = ptr
			If dpr.Proietta(ptr, G2dVettore.VersoreJy, pr) >= 0 Then
				Dim him As Double = ptr.y - pr.y
				If him > 0 Then
					If Me.m_ithmax < 0 OrElse Me.m_hmax < him Then
						Me.m_ithmax = im
						Me.m_hmax = him
					End If
					If Me.m_ithmin < 0 OrElse Me.m_hmin > him Then
						Me.m_ithmin = im
						Me.m_hmin = him
					End If
				End If
				Return him
			End If
			Return -1.0
		End Function

	End Class

	''' <summary>
	''' Holds one DatiSezione per sampled abscissa, in increasing X, and fills them from the
	''' trajectory analysis in two steps: layout, then computation.
	''' </summary>
	Public NotInheritable Class DatiAnalisiSezioni

		Private m_sec() As DatiSezione

		Friend Sub New()
			MyBase.New()
			Me.m_sec = New DatiSezione() {}
		End Sub

		Friend Sub New(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo,
		 ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo)
			Me.New()
			' Errors from the computation go to Err.PattumieraErrori, and the Boolean result is
			' discarded.
			Me.Calcola(dtr, dpr, bar, opz, Err.PattumieraErrori)
		End Sub

		Default Public ReadOnly Property Sezione(ByVal ind As Integer) As DatiSezione
			Get
				' Indexes straight into the array, so ind must lie in 0 to NumeroSezioni − 1.
				Return Me.m_sec(ind)
			End Get
		End Property

		Public ReadOnly Property NumeroSezioni() As Integer
			Get
				Return Me.m_sec.Length
			End Get
		End Property

		''' <summary>
		''' Layout must come first, because CalcolaDati builds one action per section already in
		''' m_sec. The return value is that of the computation step.
		''' </summary>
		Friend Function Calcola(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera),
		 ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean
			Me.DisponiSezioni(dtr, dpr, opz)
			Return Me.CalcolaDati(dtr, dpr, bar, opz, erras)
		End Function

		Private Function DisponiSezioni(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo,
		 ByVal opz As OpzioniCalcolo) As Boolean

			' INIZIALIZZAZIONI
			Dim xs As New List(Of Double)(dtr.NumeroTraiettorie * 10)

			' DEFINIZIONE DELL'INTERVALLO X DI CALCOLO
			Dim rb As G2dRett = dpr.Limiti()
			' The profile limits are always included, so the first and last sections sit on the
			' profile ends.
			xs.Add(rb.MinX)
			xs.Add(rb.MaxX)

			' DEFINIZIONE DEI VALORI DI X NELL'INTERVALLO
			Dim dxm As Double = System.Math.Max(opz.CampionamentoDxMax, 5.0)
			' Grid count is ns = 1 + CInt(Base / dxm), held between 10 and 1000, with dxm never
			' below 5. A base of 120 with dxm 5 gives 25 points 5 apart; a base of 20 gives 5,
			' raised to 10 points about 2.22 apart. Because ns is at least 10, ns − 1 is never
			' zero.
			Dim ns As Integer = 1 + CInt(rb.Base / dxm)
			ns = System.Math.Max(ns, 10)
			ns = System.Math.Min(ns, 1000)
			For i As Integer = 0 To ns - 1
				xs.Add(rb.PMin.x + i * rb.Base / (ns - 1))
			Next

			' INSERISCE LE ASCISSE DEGLI EVENTI NEL VETTORE DELLE ASCISSE
			If opz.CampionamentoIncludiEventi Then
				' Adds each event abscissa of the active trajectories, so sections fall exactly on
				' impact points and reach case 1 or 2 in DatiSezione.Calcola.
				For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
					If dtr(itr).Disattiva Then Continue For
					For iev As Integer = 0 To dtr(itr).NumeroEventi - 1
						xs.Add(dtr(itr)(iev).Punto.x)
					Next
				Next
			End If

			' ELIMINA I DUPLICAZIONI NEL VETTORE DELLE ASCISSE
			xs.Sort()
			' Values within Precisione of each other count as equal; on the sorted list this
			' merges grid and event abscissas that nearly coincide.
			Dim ff As Func(Of Double, Double, Boolean) = Function(d0 As Double, d1 As Double) (System.Math.Abs(d1 - d0) <= opz.Precisione)
			Sda.VetEliminaUgualiConsecutivi(xs, ff)
			' The merge may have kept a neighbouring value instead of the exact limit, so the ends
			' are set back to MinX and MaxX when within Precisione.
			If System.Math.Abs(xs(0) - rb.MinX) <= opz.Precisione Then xs(0) = rb.MinX
			If System.Math.Abs(xs(xs.Count - 1) - rb.MaxX) <= opz.Precisione Then xs(xs.Count - 1) = rb.MaxX

			' COSTRUISCE LE SEZIONI
			ReDim Me.m_sec(0 To xs.Count - 1)
			For j As Integer = 0 To xs.Count - 1
				' Sections get an empty name; their X comes from the merged list.
				Me.m_sec(j) = New DatiSezione(String.Empty, xs(j))
			Next

			' Always returns True, and Calcola does not use the value.
			Return True
		End Function

		Private Function CalcolaDati(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera),
		 ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean
			' Each action writes only into its own DatiSezione and reads the shared dtr, dpr, bar
			' and opz, so no section's result depends on another's or on the order the actions
			' run.
			Dim njb As Integer = Me.m_sec.Length - 1
			Dim vaz(0 To njb) As System.Action
			For j As Integer = 0 To njb
				' Copy of the loop index, so each action keeps its own section.
				Dim js As Integer = j
				vaz(j) = Sub() Me.m_sec(js).Calcola(dtr, dpr, bar, opz)
			Next
			' UtilPar.Esegui runs the actions according to CalcoloParallelo and TimeoutParallelo,
			' reporting to erras, and its Boolean becomes the result.
			Return UtilPar.Esegui(vaz, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)
		End Function

	End Class

	Partial Public NotInheritable Class DatiSegmento

		''' <summary>
		''' Three lists of trajectory indices, read through NumTr/IndTr, NumCo/IndCo and
		''' NumFe/IndFe.
		''' </summary>
		Private m_itr_tr() As Integer
		Private m_itr_co() As Integer
		Private m_itr_fe() As Integer

		''' <summary>
		''' Extremes and statistics of the first group, including height above the profile. An index
		''' of -1 marks an extreme that no trajectory has set.
		''' </summary>
		Private m_tr_emax As Double
		Private m_tr_itemax As Integer
		Private m_tr_emin As Double
		Private m_tr_itemin As Integer
		Private m_tr_vmax As Double
		Private m_tr_itvmax As Integer
		Private m_tr_vmin As Double
		Private m_tr_itvmin As Integer
		Private m_tr_hmax As Double
		Private m_tr_ithmax As Integer
		Private m_tr_hmin As Double
		Private m_tr_ithmin As Integer
		Private m_tr_dma_ind As StatIndici
		Private m_tr_dma_95 As Double
		Private m_tr_mma_ind As StatIndici
		Private m_tr_mma_95 As Double
		Private m_tr_vel_ind As StatIndici
		Private m_tr_vel_95 As Double
		Private m_tr_etr_ind As StatIndici
		Private m_tr_etr_95 As Double
		Private m_tr_hpr_ind As StatIndici
		Private m_tr_hpr_95 As Double

		''' <summary>
		''' The second group mirrors the first for energy, speed, diameter and mass but has no
		''' height fields.
		''' </summary>
		Private m_co_emax As Double
		Private m_co_itemax As Integer
		Private m_co_emin As Double
		Private m_co_itemin As Integer
		Private m_co_vmax As Double
		Private m_co_itvmax As Integer
		Private m_co_vmin As Double
		Private m_co_itvmin As Integer
		Private m_co_dma_ind As StatIndici
		Private m_co_dma_95 As Double
		Private m_co_mma_ind As StatIndici
		Private m_co_mma_95 As Double
		Private m_co_vel_ind As StatIndici
		Private m_co_vel_95 As Double
		Private m_co_etr_ind As StatIndici
		Private m_co_etr_95 As Double

		''' <summary>
		''' Empty arrays let the count properties return 0 and keep every extreme index at -1 until
		''' results are stored.
		''' </summary>
		Friend Sub New()
			Me.m_itr_tr = New Integer() {}
			Me.m_itr_co = New Integer() {}
			Me.m_itr_fe = New Integer() {}
			Me.m_tr_emax = 0.0
			Me.m_tr_itemax = -1
			Me.m_tr_emin = 0.0
			Me.m_tr_itemin = -1
			Me.m_tr_vmax = 0.0
			Me.m_tr_itvmax = -1
			Me.m_tr_vmin = 0.0
			Me.m_tr_itvmin = -1
			Me.m_tr_hmax = 0.0
			Me.m_tr_ithmax = -1
			Me.m_tr_hmin = 0.0
			Me.m_tr_ithmin = -1
			Me.m_tr_dma_ind = New StatIndici
			Me.m_tr_dma_95 = 0.0
			Me.m_tr_mma_ind = New StatIndici
			Me.m_tr_mma_95 = 0.0
			Me.m_tr_vel_ind = New StatIndici
			Me.m_tr_vel_95 = 0.0
			Me.m_tr_etr_ind = New StatIndici
			Me.m_tr_etr_95 = 0.0
			Me.m_tr_hpr_ind = New StatIndici
			Me.m_tr_hpr_95 = 0.0
			Me.m_co_emax = 0.0
			Me.m_co_itemax = -1
			Me.m_co_emin = 0.0
			Me.m_co_itemin = -1
			Me.m_co_vmax = 0.0
			Me.m_co_itvmax = -1
			Me.m_co_vmin = 0.0
			Me.m_co_itvmin = -1
			Me.m_co_dma_ind = New StatIndici
			Me.m_co_dma_95 = 0.0
			Me.m_co_mma_ind = New StatIndici
			Me.m_co_mma_95 = 0.0
			Me.m_co_vel_ind = New StatIndici
			Me.m_co_vel_95 = 0.0
			Me.m_co_etr_ind = New StatIndici
			Me.m_co_etr_95 = 0.0
		End Sub

		Public ReadOnly Property NumTr() As Integer
			Get
				Return Me.m_itr_tr.Length
			End Get
		End Property

		''' <summary>
		''' IndTr is the default property, so segment(i) returns the i-th index from m_itr_tr.
		''' </summary>
		Default Public ReadOnly Property IndTr(ByVal ind As Integer) As Integer
			Get
				Return Me.m_itr_tr(ind)
			End Get
		End Property

		Public ReadOnly Property NumCo() As Integer
			Get
				Return Me.m_itr_co.Length
			End Get
		End Property

		Public ReadOnly Property IndCo(ByVal ind As Integer) As Integer
			Get
				Return Me.m_itr_co(ind)
			End Get
		End Property

		Public ReadOnly Property NumFe() As Integer
			Get
				Return Me.m_itr_fe.Length
			End Get
		End Property

		Public ReadOnly Property IndFe(ByVal ind As Integer) As Integer
			Get
				Return Me.m_itr_fe(ind)
			End Get
		End Property

		Public ReadOnly Property TrMaxEcin() As Double
			Get
				Return Me.m_tr_emax
			End Get
		End Property

		Public ReadOnly Property TrIndMaxEcin() As Integer
			Get
				Return Me.m_tr_itemax
			End Get
		End Property

		Public ReadOnly Property TrMinEcin() As Double
			Get
				Return Me.m_tr_emin
			End Get
		End Property

		Public ReadOnly Property TrIndMinEcin() As Integer
			Get
				Return Me.m_tr_itemin
			End Get
		End Property

		Public ReadOnly Property TrMaxVtr() As Double
			Get
				Return Me.m_tr_vmax
			End Get
		End Property

		Public ReadOnly Property TrIndMaxVtr() As Integer
			Get
				Return Me.m_tr_itvmax
			End Get
		End Property

		Public ReadOnly Property TrMinVtr() As Double
			Get
				Return Me.m_tr_vmin
			End Get
		End Property

		Public ReadOnly Property TrIndMinVtr() As Integer
			Get
				Return Me.m_tr_itvmin
			End Get
		End Property

		Public ReadOnly Property TrMaxHpr() As Double
			Get
				Return Me.m_tr_hmax
			End Get
		End Property

		Public ReadOnly Property TrIndMaxHpr() As Integer
			Get
				Return Me.m_tr_ithmax
			End Get
		End Property

		Public ReadOnly Property TrMinHpr() As Double
			Get
				Return Me.m_tr_hmin
			End Get
		End Property

		Public ReadOnly Property TrIndMinHpr() As Integer
			Get
				Return Me.m_tr_ithmin
			End Get
		End Property

		Public ReadOnly Property TrStatDiametroMasso() As StatIndici
			Get
				Return Me.m_tr_dma_ind
			End Get
		End Property

		Public ReadOnly Property TrStatDiametroMasso95() As Double
			Get
				Return Me.m_tr_dma_95
			End Get
		End Property

		Public ReadOnly Property TrStatMassaMasso() As StatIndici
			Get
				Return Me.m_tr_mma_ind
			End Get
		End Property

		Public ReadOnly Property TrStatMassaMasso95() As Double
			Get
				Return Me.m_tr_mma_95
			End Get
		End Property

		Public ReadOnly Property TrStatVel() As StatIndici
			Get
				Return Me.m_tr_vel_ind
			End Get
		End Property

		Public ReadOnly Property TrStatVel95() As Double
			Get
				Return Me.m_tr_vel_95
			End Get
		End Property

		Public ReadOnly Property TrStatEtr() As StatIndici
			Get
				Return Me.m_tr_etr_ind
			End Get
		End Property

		Public ReadOnly Property TrStatEtr95() As Double
			Get
				Return Me.m_tr_etr_95
			End Get
		End Property

		Public ReadOnly Property TrStatHpr() As StatIndici
			Get
				Return Me.m_tr_hpr_ind
			End Get
		End Property

		Public ReadOnly Property TrStatHpr95() As Double
			Get
				Return Me.m_tr_hpr_95
			End Get
		End Property

		Public ReadOnly Property CoMaxEcin() As Double
			Get
				Return Me.m_co_emax
			End Get
		End Property

		Public ReadOnly Property CoIndMaxEcin() As Integer
			Get
				Return Me.m_co_itemax
			End Get
		End Property

		Public ReadOnly Property CoMinEcin() As Double
			Get
				Return Me.m_co_emin
			End Get
		End Property

		Public ReadOnly Property CoIndMinEcin() As Integer
			Get
				Return Me.m_co_itemin
			End Get
		End Property

		Public ReadOnly Property CoMaxVtr() As Double
			Get
				Return Me.m_co_vmax
			End Get
		End Property

		Public ReadOnly Property CoIndMaxVtr() As Integer
			Get
				Return Me.m_co_itvmax
			End Get
		End Property

		Public ReadOnly Property CoMinVtr() As Double
			Get
				Return Me.m_co_vmin
			End Get
		End Property

		Public ReadOnly Property CoIndMinVtr() As Integer
			Get
				Return Me.m_co_itvmin
			End Get
		End Property

		Public ReadOnly Property CoStatDiametroMasso() As StatIndici
			Get
				Return Me.m_co_dma_ind
			End Get
		End Property

		Public ReadOnly Property CoStatDiametroMasso95() As Double
			Get
				Return Me.m_co_dma_95
			End Get
		End Property

		Public ReadOnly Property CoStatMassaMasso() As StatIndici
			Get
				Return Me.m_co_mma_ind
			End Get
		End Property

		Public ReadOnly Property CoStatMassaMasso95() As Double
			Get
				Return Me.m_co_mma_95
			End Get
		End Property

		Public ReadOnly Property CoStatVel() As StatIndici
			Get
				Return Me.m_co_vel_ind
			End Get
		End Property

		Public ReadOnly Property CoStatVel95() As Double
			Get
				Return Me.m_co_vel_95
			End Get
		End Property

		Public ReadOnly Property CoStatEtr() As StatIndici
			Get
				Return Me.m_co_etr_ind
			End Get
		End Property

		Public ReadOnly Property CoStatEtr95() As Double
			Get
				Return Me.m_co_etr_95
			End Get
		End Property

	End Class


End Class
