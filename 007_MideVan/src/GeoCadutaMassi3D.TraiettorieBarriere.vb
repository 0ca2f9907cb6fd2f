' Simulates rockfall trajectories and summarises them, first for the whole run and then for each
' barrier. DatiAnalisiTraiettorie.Calcola builds one action per pair of release point and boulder
' type. It runs the actions through UtilPar.Esegui, which may run them in parallel. It then scans
' the active trajectories for their extremes and builds an enclosing plan polygon.
' DatiAnalisiBarriere.Calcola takes those finished trajectories and, for each barrier, collects
' the crossing events. From them it builds min/max records and distributions with 95% quantiles.
' The barrier analysis reads the trajectory analysis, so it must run after the trajectory Calcola
' has completed.
Imports System.Math

Partial Public NotInheritable Class GeoCadutaMassi3D

#Region "Dichiarazioni"
#Region "DatiAnalisiTraiettorie"
   
   Partial Public NotInheritable Class DatiAnalisiTraiettorie

#Region "Inizializza"
      ''' <summary>
      ''' Leaves an empty analysis: zero-length arrays, an empty polygon, and every extreme index at
      ''' -1, which means "nothing selected yet".
      ''' </summary>
      Friend Sub New()
         ReDim m_trm(-1)
         ReDim m_prg(-1)
         ReDim m_v_tmax(-1)
         ReDim m_v_emax(-1)
         ReDim m_v_vmax(-1)
         ReDim m_v_dmax(-1)
         ' Counts trajectories that are disabled or were never produced; NumeroTraiettorieAttive
         ' subtracts it from the slot count.
         m_ntd = 0
         m_it_tmax = -1
         m_ie_tmax = -1
         m_it_tmin = -1
         m_ie_tmin = -1
         m_it_emax = -1
         m_ie_emax = -1
         m_it_emin = -1
         m_ie_emin = -1
         m_it_vmax = -1
         m_ie_vmax = -1
         m_it_vmin = -1
         m_ie_vmin = -1
         m_it_dmax = -1
         m_ie_dmax = -1
         m_it_dmin = -1
         m_ie_dmin = -1
         m_polc = New G2dPoligono
      End Sub

      ''' <summary>
      ''' Builds the analysis and computes it at once, so the properties are ready when the
      ''' constructor returns.
      ''' </summary>
      Friend Sub New(ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), _
                     ByVal bar As IList(Of DatiBarriera), _
                     ByVal pud As IList(Of DatiPuntoDisgaggio), _
                     ByVal dpr As DatiProfilo, _
                     ByVal dg As DatiAnalisiGeometria, _
                     ByVal opz As OpzioniCalcolo)
         Me.New()
         ' Errors go to Err.PattumieraErrori and the success flag from Calcola is dropped; call
         ' Calcola directly to get either.
         Me.Calcola(ter, bar, pud, dpr, dg, opz, Err.PattumieraErrori)
      End Sub
#End Region

#Region "Proprieta"
      ''' <summary>
      ''' Slots follow the release-point-then-boulder-type order of Calcola and may hold Nothing or
      ''' a disabled trajectory, so callers must check both.
      ''' </summary>
      Default Public ReadOnly Property Traiettoria(ByVal ind As Integer) As DatiTraiettoria
         Get
            Return m_trm(ind)
         End Get
      End Property

      Public ReadOnly Property NumeroTraiettorie() As Integer
         Get
            ' Counts every slot, disabled or missing ones included.
            Return m_trm.Length
         End Get
      End Property

      Public ReadOnly Property NumeroTraiettorieAttive() As Integer
         Get
            ' Clamped at zero so the result can never go negative.
            Return Max(m_trm.Length - m_ntd, 0)
         End Get
      End Property

      ''' <summary>
      ''' Index-aligned with Traiettoria: slot i holds the profile data built from trajectory i by
      ''' the same action.
      ''' </summary>
      Public ReadOnly Property Progressive(ByVal ind As Integer) As DatiProgressive2D
         Get
            Return m_prg(ind)
         End Get
      End Property

      ''' <summary>
      ''' Holds the result of the last Calcola; before any Calcola it is an empty polygon.
      ''' </summary>
      Public ReadOnly Property PoligonoCircoscritto() As G2dPoligono
         Get
            Return m_polc
         End Get
      End Property

#End Region

#Region "Calcola"
      ''' <summary>
      ''' Works in two phases: it first builds and runs one action per trajectory, then scans the
      ''' results serially. Every array and extreme index is reset first, so a second call never
      ''' mixes in results from an earlier one.
      ''' </summary>
      Friend Function Calcola(ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), _
                              ByVal bar As IList(Of DatiBarriera), _
                              ByVal pud As IList(Of DatiPuntoDisgaggio), _
                              ByVal dpr As DatiProfilo, _
                              ByVal dg As DatiAnalisiGeometria, _
                              ByVal opz As OpzioniCalcolo, _
                              ByVal erras As IErrAscoltatore) As Boolean

         Dim azioni As New List(Of System.Action)
         Dim ind As Integer = 0
         ' One trajectory per boulder type per release point; for NumeroMassi of {3, 2} this gives
         ' 5 slots.
         Dim ntrm As Integer = TraiettorieTotali(pud)
         m_ntd = 0
         ReDim m_trm(ntrm - 1)
         ReDim m_prg(ntrm - 1)
         m_polc = New G2dPoligono
         m_it_tmax = -1
         m_ie_tmax = -1
         m_it_tmin = -1
         m_ie_tmin = -1
         ReDim m_v_tmax(ntrm - 1)
         m_it_emax = -1
         m_ie_emax = -1
         m_it_emin = -1
         m_ie_emin = -1
         ReDim m_v_emax(ntrm - 1)
         m_it_vmax = -1
         m_ie_vmax = -1
         m_it_vmin = -1
         m_ie_vmin = -1
         ReDim m_v_vmax(ntrm - 1)
         m_it_dmax = -1
         m_ie_dmax = -1
         m_it_dmin = -1
         m_ie_dmin = -1
         ReDim m_v_dmax(ntrm - 1)

         ' Release points form the outer loop and boulder types the inner one, so ind runs through
         ' the same order that IndiceTraiettoria computes: point 1, type 0 gets index 3 when point
         ' 0 has 3 types.
         For ipud As Integer = 0 To pud.Count - 1 ' Indice del punto di distacco
            For imas As Integer = 0 To pud(ipud).NumeroMassi - 1 ' Indice della tipologia di massi
               Dim itrm As Integer = ind ' Indice della traiettoria calcolata
               Dim azione As System.Action
               ' NOTA: Occorre creare un blocco locale per catturare oltre 
               '       a IPUD e IMAS anche ITRM
               Block1:
                  ' The action is only invoked by UtilPar.Esegui after both loops end, when ind
                  ' already equals ntrm; these per-iteration copies are what the closure reads.
                  Dim ipu As Integer = ipud
                  Dim ima As Integer = imas
                  Dim itr As Integer = itrm
                  azione = Sub()
                              Dim ms As DatiMasso = Nothing
                              Dim pp As G3dPunto = G3dPunto.Zero
                              Dim vp As G3dVettore = G3dVettore.Zero
                              ' The boulder and its starting point and velocity come back through
                              ' ms, pp and vp, which start as Nothing and zero.
                              GeneraMasso(pud, ipu, ima, opz, ms, pp, vp)
                              Dim trm As New DatiTraiettoria(ms)
                              trm.Calcola(pp, vp, ter, dpr, bar, dg, opz)
                              ' With DisattivaTrPerErrore set, a Nullo or Errore stop disables the
                              ' trajectory; with DisattivaTrPerLimiti set, an OltreLimiti stop
                              ' does. The trajectory is still stored and can still be read through
                              ' the indexer.
                              If (opz.DisattivaTrPerErrore AndAlso _
                                  (trm.Arresto = TipoArresto.Nullo OrElse _
                                  trm.Arresto = TipoArresto.Errore)) OrElse _
                                  (opz.DisattivaTrPerLimiti AndAlso _
                                  trm.Arresto = TipoArresto.OltreLimiti) Then
                                 trm.Disattiva = True
                              End If
                              ' Each action writes only its own slot itr, so actions running in
                              ' parallel never write the same array element.
                              m_trm(itr) = trm
                              m_prg(itr) = New DatiProgressive2D(trm, opz)

                           End Sub
               azioni.Add(azione)

               ind += 1 ' Incrementa l'indice
            Next
         Next

         ' Runs every action, in parallel or not as the options say; the scan below runs whatever
         ' this returns, and the flag is only handed back at the end.
         Dim ris As Boolean = UtilPar.Esegui(azioni, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)

         ' Presized for about 50 points per trajectory; the list grows if more are added.
         Dim pnts As New List(Of G2dPunto)(50 * m_trm.Length)
         For i As Integer = 0 To m_trm.Length - 1
            ' A slot still Nothing after the run is treated like a disabled one; neither adds to
            ' the extremes or the polygon.
            If m_trm(i) Is Nothing OrElse m_trm(i).Disattiva Then
               m_ntd += 1
            Else
               Dim k_piu_veloce As Integer = -1
               Dim k_piu_energetico As Integer = -1
               Dim k_piu_impulsivo As Integer = -1
               Dim k_piu_lontano As Integer = -1
               Dim t_piu_veloce As Double = 0
               Dim v_piu_energetico As Double = 0
               Dim v_piu_impulsivo As Double = 0
               Dim s_piu_lontano As Double = 0
               ' Tracks the largest time, energy, speed and distance over the events, and the
               ' event each came from. The comparison is strict, so the earliest event wins a tie.
               ' For example, times 0, 1.2, 3.5 give t_piu_veloce = 3.5 at k = 2.
               For k As Integer = 0 To m_trm(i).NumeroEventi - 1
                  Dim t As Double = m_trm(i)(k).Tempo
                  ' Takes the larger of the two energy values on the event, so an event with 10
                  ' and 12 counts as 12.
                  Dim e As Double = Max(m_trm(i)(k).EnergiaTr0, _
                                        m_trm(i)(k).EnergiaTr1)
                  Dim v As Double = Max(m_trm(i)(k).Velocita0.Modulo, _
                                        m_trm(i)(k).Velocita1.Modulo)
                  ' Distance is measured in plan from the first event's point and ignores z: a
                  ' first point at (0, 0) and an event at (3, 4) give s = 5.
                  Dim dv As New G2dVettore(m_trm(i)(k).Punto.x - m_trm(i)(0).Punto.x, _
                                           m_trm(i)(k).Punto.y - m_trm(i)(0).Punto.y)
                  Dim s As Double = dv.Modulo

                  If k_piu_veloce < 0 OrElse t_piu_veloce < t Then
                     k_piu_veloce = k
                     t_piu_veloce = t
                  End If

                  If k_piu_energetico < 0 OrElse v_piu_energetico < e Then
                     k_piu_energetico = k
                     v_piu_energetico = e
                  End If

                  If k_piu_impulsivo < 0 OrElse v_piu_impulsivo < v Then
                     k_piu_impulsivo = k
                     v_piu_impulsivo = v
                  End If

                  If k_piu_lontano < 0 OrElse s_piu_lontano < s Then
                     k_piu_lontano = k
                     s_piu_lontano = s
                  End If

                  ' A profile contact adds all three corners of the touched triangle; any other
                  ' event adds only its own point, projected to x,y.
                  If m_trm(i)(k).Tipo = TipoEvento.Profilo Then
                     Dim A As G3dPunto
                     Dim B As G3dPunto
                     Dim C As G3dPunto
                     dpr.DatiTriangolo(m_trm(i)(k).IndiceA, A, B, C)
                     pnts.Add(New G2dPunto(A.x, A.y))
                     pnts.Add(New G2dPunto(B.x, B.y))
                     pnts.Add(New G2dPunto(C.x, C.y))
                  Else
                     pnts.Add(New G2dPunto(m_trm(i)(k).Punto.x, m_trm(i)(k).Punto.y))
                  End If
               Next

               ' These per-trajectory maxima are also what the single-argument Traiettoria*max
               ' functions return; disabled slots keep the 0 set by ReDim.
               m_v_tmax(i) = t_piu_veloce
               m_v_emax(i) = v_piu_energetico
               m_v_vmax(i) = v_piu_impulsivo
               m_v_dmax(i) = s_piu_lontano

               ' Keeps the trajectory whose own maximum is highest, plus the event it came from.
               ' When the event index is -1, the slot is always taken over. A trajectory with no
               ' events leaves k at -1, so the next active trajectory replaces it.
               If m_it_tmax < 0 OrElse _
                  m_ie_tmax < 0 OrElse _
                  m_v_tmax(m_it_tmax) < t_piu_veloce Then
                  m_it_tmax = i
                  m_ie_tmax = k_piu_veloce
               End If

               ' The "min" record compares the same per-trajectory maxima, so it picks the
               ' trajectory whose largest value is smallest. Maxima of {12, 30, 8} give max =
               ' trajectory 1 and min = trajectory 2.
               If m_it_tmin < 0 OrElse _
                  m_ie_tmin < 0 OrElse _
                  m_v_tmax(m_it_tmin) > t_piu_veloce Then
                  m_it_tmin = i
                  m_ie_tmin = k_piu_veloce
               End If

               If m_it_emax < 0 OrElse _
                  m_ie_emax < 0 OrElse _
                  m_v_emax(m_it_emax) < v_piu_energetico Then
                  m_it_emax = i
                  m_ie_emax = k_piu_energetico
               End If

               If m_it_emin < 0 OrElse _
                  m_ie_emin < 0 OrElse _
                  m_v_emax(m_it_emin) > v_piu_energetico Then
                  m_it_emin = i
                  m_ie_emin = k_piu_energetico
               End If

               If m_it_vmax < 0 OrElse _
                  m_ie_vmax < 0 OrElse _
                  m_v_vmax(m_it_vmax) < v_piu_impulsivo Then
                  m_it_vmax = i
                  m_ie_vmax = k_piu_impulsivo
               End If

               If m_it_vmin < 0 OrElse _
                  m_ie_vmin < 0 OrElse _
                  m_v_vmax(m_it_vmin) > v_piu_impulsivo Then
                  m_it_vmin = i
                  m_ie_vmin = k_piu_impulsivo
               End If

               If m_it_dmax < 0 OrElse _
                  m_ie_dmax < 0 OrElse _
                  m_v_dmax(m_it_dmax) < s_piu_lontano Then
                  m_it_dmax = i
                  m_ie_dmax = k_piu_lontano
               End If

               If m_it_dmin < 0 OrElse _
                  m_ie_dmin < 0 OrElse _
                  m_v_dmax(m_it_dmin) > s_piu_lontano Then
                  m_it_dmin = i
                  m_ie_dmin = k_piu_lontano
               End If
            End If
         Next

         ' Encloses every collected plan point in one convex polygon; with no active trajectories
         ' the list is empty.
         m_polc = G2dPoligono.ConvessoCircoscritto(pnts, False)

         ' Reports only whether the actions ran as UtilPar.Esegui judged; the statistics above are
         ' filled either way.
         Return ris
      End Function

      ''' <summary>
      ''' Returns both records through ByRef arguments. At least one active trajectory must exist,
      ''' because m_it_tmax and m_it_tmin otherwise stay -1 and index the array with it.
      ''' </summary>
      Friend Sub TraiettoriaTmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, _
                                 ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
         itr_max = m_it_tmax
         ie_max = m_ie_tmax
         v_max = m_v_tmax(m_it_tmax)
         itr_min = m_it_tmin
         ie_min = m_ie_tmin
         v_min = m_v_tmax(m_it_tmin)

      End Sub

      ''' <summary>
      ''' Gives the largest event time of trajectory itr, or 0 when that slot was skipped as
      ''' disabled or missing.
      ''' </summary>
      Friend Function TraiettoriaTmax(ByVal itr As Integer) As Double
         Return m_v_tmax(itr)
      End Function

      ''' <summary>
      ''' Same layout and precondition as the time version, for the larger of EnergiaTr0 and
      ''' EnergiaTr1.
      ''' </summary>
      Friend Sub TraiettoriaEmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, _
                                 ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
         itr_max = m_it_emax
         ie_max = m_ie_emax
         v_max = m_v_emax(m_it_emax)
         itr_min = m_it_emin
         ie_min = m_ie_emin
         v_min = m_v_emax(m_it_emin)

      End Sub

      Friend Function TraiettoriaEmax(ByVal itr As Integer) As Double
         Return m_v_emax(itr)
      End Function

      ''' <summary>
      ''' Same layout and precondition as the time version, for the larger modulus of Velocita0 and
      ''' Velocita1.
      ''' </summary>
      Friend Sub TraiettoriaVmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, _
                                 ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
         itr_max = m_it_vmax
         ie_max = m_ie_vmax
         v_max = m_v_vmax(m_it_vmax)
         itr_min = m_it_vmin
         ie_min = m_ie_vmin
         v_min = m_v_vmax(m_it_vmin)

      End Sub

      Friend Function TraiettoriaVmax(ByVal itr As Integer) As Double
         Return m_v_vmax(itr)
      End Function

      ''' <summary>
      ''' Same layout and precondition as the time version, for the plan distance from each
      ''' trajectory's first event.
      ''' </summary>
      Friend Sub TraiettoriaDmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, _
                                 ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
         itr_max = m_it_dmax
         ie_max = m_ie_dmax
         v_max = m_v_dmax(m_it_dmax)
         itr_min = m_it_dmin
         ie_min = m_ie_dmin
         v_min = m_v_dmax(m_it_dmin)

      End Sub

      Friend Function TraiettoriaDmax(ByVal itr As Integer) As Double
         Return m_v_dmax(itr)
      End Function


      ''' <summary>
      ''' Sums NumeroMassi over all release points, which gives the slot count used by Calcola.
      ''' </summary>
      Private Function TraiettorieTotali(ByVal pud As IList(Of DatiPuntoDisgaggio)) As Integer
         Dim ris As Integer = 0
         For io As Integer = 0 To pud.Count - 1
            ris += pud(io).NumeroMassi
         Next
         Return ris
      End Function

      ''' <summary>
      ''' Maps a release point and boulder type to its slot by adding up the types of the earlier
      ''' points. With NumeroMassi {3, 2}, io = 1 and im = 1 give 4.
      ''' </summary>
      Private Function IndiceTraiettoria(ByVal pud As IList(Of DatiPuntoDisgaggio), ByVal io As Integer, ByVal im As Integer) As Integer
         Dim ris As Integer = 0
         For id As Integer = 0 To io - 1
            ris += pud(id).NumeroMassi
         Next
         ris += im
         Return ris
      End Function

#End Region

   End Class

#End Region

#Region "DatiAnalisiBarriere"
   Partial Public NotInheritable Class DatiAnalisiBarriere
      ''' <summary>
      ''' One array of trajectory indices per barrier, filled by IndiciBarrieraCo.
      ''' </summary>
      Private m_itr_co()() As Integer
      ''' <summary>
      ''' Each value array is paired with the next one, which holds the trajectory index it came
      ''' from; an index of -1 means no crossing has been recorded.
      ''' </summary>
      Private m_MaxEcin() As Double
      Private m_MaxEcit() As Integer
      Private m_MinEcin() As Double
      Private m_MinEcit() As Integer
      Private m_MaxVel() As Double
      Private m_MaxVet() As Integer
      Private m_MinVel() As Double
      Private m_MinVet() As Integer
      Private m_MaxHim() As Double
      Private m_MaxHit() As Integer
      Private m_MinHim() As Double
      Private m_MinHit() As Integer

      ''' <summary>
      ''' Each StatIndici array is paired with an array holding its 0.95 quantile, one entry per
      ''' barrier.
      ''' </summary>
      Private m_dma_ind() As StatIndici
      Private m_dma_95() As Double

      Private m_mma_ind() As StatIndici
      Private m_mma_95() As Double

      Private m_him_ind() As StatIndici
      Private m_him_95() As Double

      Private m_vel_ind() As StatIndici
      Private m_vel_95() As Double

      Private m_etr_ind() As StatIndici
      Private m_etr_95() As Double

#Region "Inizializza"
      ''' <summary>
      ''' Leaves every per-barrier array empty, so NumeroBarriere is 0 until Calcola runs.
      ''' </summary>
      Friend Sub New()
         ReDim m_itr_co(-1)
         ReDim m_MaxEcin(-1)
         ReDim m_MaxEcit(-1)
         ReDim m_MinEcin(-1)
         ReDim m_MinEcit(-1)
         ReDim m_MaxVel(-1)
         ReDim m_MaxVet(-1)
         ReDim m_MinVel(-1)
         ReDim m_MinVet(-1)
         ReDim m_MaxHim(-1)
         ReDim m_MaxHit(-1)
         ReDim m_MinHim(-1)
         ReDim m_MinHit(-1)

         ReDim m_dma_ind(-1)
         ReDim m_dma_95(-1)

         ReDim m_mma_ind(-1)
         ReDim m_mma_95(-1)

         ReDim m_him_ind(-1)
         ReDim m_him_95(-1)

         ReDim m_vel_ind(-1)
         ReDim m_vel_95(-1)

         ReDim m_etr_ind(-1)
         ReDim m_etr_95(-1)
      End Sub

      ''' <summary>
      ''' Computes right away, using Err.PattumieraErrori as the listener and dropping the success
      ''' flag; dtr must already be computed.
      ''' </summary>
      Friend Sub New(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo)
         Me.New()
         Me.Calcola(dtr, bar, opz, Err.PattumieraErrori)
      End Sub
#End Region

#Region "Proprieta"
      ''' <summary>
      ''' Gives the number of trajectory indices stored for barrier ibar.
      ''' </summary>
      Default Public ReadOnly Property NumCo(ByVal ibar As Integer) As Integer
         Get
            Return m_itr_co(ibar).Length
         End Get
      End Property
      ''' <summary>
      ''' The ind-th trajectory index stored for barrier ibar; use it with the trajectory analysis
      ''' indexer.
      ''' </summary>
      Public ReadOnly Property IndCo(ByVal ibar As Integer, ByVal ind As Integer) As Integer
         Get
            Return m_itr_co(ibar)(ind)
         End Get
      End Property

      Public ReadOnly Property MaxEcin(ByVal ind As Integer) As Double
         Get
            Return m_MaxEcin(ind)
         End Get
      End Property
      ''' <summary>
      ''' Gives a trajectory index, not an event index, so the crossing event itself has to be found
      ''' again in that trajectory.
      ''' </summary>
      Public ReadOnly Property IndMaxEcin(ByVal ind As Integer) As Integer
         Get
            Return m_MaxEcit(ind)
         End Get
      End Property
      Public ReadOnly Property MinEcin(ByVal ind As Integer) As Double
         Get
            Return m_MinEcin(ind)
         End Get
      End Property
      Public ReadOnly Property IndMinEcin(ByVal ind As Integer) As Integer
         Get
            Return m_MinEcit(ind)
         End Get
      End Property

      Public ReadOnly Property MaxVtr(ByVal ind As Integer) As Double
         Get
            Return m_MaxVel(ind)
         End Get
      End Property
      Public ReadOnly Property IndMaxVtr(ByVal ind As Integer) As Integer
         Get
            Return m_MaxVet(ind)
         End Get
      End Property
      Public ReadOnly Property MinVtr(ByVal ind As Integer) As Double
         Get
            Return m_MinVel(ind)
         End Get
      End Property
      Public ReadOnly Property IndMinVtr(ByVal ind As Integer) As Integer
         Get
            Return m_MinVet(ind)
         End Get
      End Property

      Public ReadOnly Property MaxHim(ByVal ind As Integer) As Double
         Get
            Return m_MaxHim(ind)
         End Get
      End Property
      Public ReadOnly Property IndMaxHim(ByVal ind As Integer) As Integer
         Get
            Return m_MaxHit(ind)
         End Get
      End Property
      Public ReadOnly Property MinHim(ByVal ind As Integer) As Double
         Get
            Return m_MinHim(ind)
         End Get
      End Property
      Public ReadOnly Property IndMinHim(ByVal ind As Integer) As Integer
         Get
            Return m_MinHit(ind)
         End Get
      End Property

      Public ReadOnly Property StatDiametroMasso(ByVal ind As Integer) As StatIndici
         Get
            Return m_dma_ind(ind)
         End Get
      End Property

      Public ReadOnly Property StatDiametroMasso95(ByVal ind As Integer) As Double
         Get
            Return m_dma_95(ind)
         End Get
      End Property

      Public ReadOnly Property StatMassaMasso(ByVal ind As Integer) As StatIndici
         Get
            Return m_mma_ind(ind)
         End Get
      End Property

      Public ReadOnly Property StatMassaMasso95(ByVal ind As Integer) As Double
         Get
            Return m_mma_95(ind)
         End Get
      End Property

      Public ReadOnly Property StatHim(ByVal ind As Integer) As StatIndici
         Get
            Return m_him_ind(ind)
         End Get
      End Property

      Public ReadOnly Property StatHim95(ByVal ind As Integer) As Double
         Get
            Return m_him_95(ind)
         End Get
      End Property

      Public ReadOnly Property StatVel(ByVal ind As Integer) As StatIndici
         Get
            Return m_vel_ind(ind)
         End Get
      End Property

      Public ReadOnly Property StatVel95(ByVal ind As Integer) As Double
         Get
            Return m_vel_95(ind)
         End Get
      End Property

      Public ReadOnly Property StatEtr(ByVal ind As Integer) As StatIndici
         Get
            Return m_etr_ind(ind)
         End Get
      End Property

      Public ReadOnly Property StatEtr95(ByVal ind As Integer) As Double
         Get
            Return m_etr_95(ind)
         End Get
      End Property

      ''' <summary>
      ''' Equals bar.Count from the last Calcola, since every per-barrier array is sized the same.
      ''' </summary>
      Public ReadOnly Property NumeroBarriere() As Integer
         Get
            Return m_MaxEcin.Length
         End Get
      End Property

#End Region

#Region "Calcola"

      ''' <summary>
      ''' Sizes every array to bar.Count and runs one action per barrier. Each action fills the
      ''' crossing list and min/max records, then the five distributions with their 95% quantiles.
      ''' </summary>
      Friend Function Calcola(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean

         Dim ris As Boolean
         ReDim m_itr_co(bar.Count - 1)
         ReDim m_MaxEcin(bar.Count - 1)
         ReDim m_MaxEcit(bar.Count - 1)
         ReDim m_MinEcin(bar.Count - 1)
         ReDim m_MinEcit(bar.Count - 1)
         ReDim m_MaxVel(bar.Count - 1)
         ReDim m_MaxVet(bar.Count - 1)
         ReDim m_MinVel(bar.Count - 1)
         ReDim m_MinVet(bar.Count - 1)
         ReDim m_MaxHim(bar.Count - 1)
         ReDim m_MaxHit(bar.Count - 1)
         ReDim m_MinHim(bar.Count - 1)
         ReDim m_MinHit(bar.Count - 1)
         ReDim m_dma_ind(bar.Count - 1)
         ReDim m_dma_95(bar.Count - 1)
         ReDim m_mma_ind(bar.Count - 1)
         ReDim m_mma_95(bar.Count - 1)
         ReDim m_him_ind(bar.Count - 1)
         ReDim m_him_95(bar.Count - 1)
         ReDim m_vel_ind(bar.Count - 1)
         ReDim m_vel_95(bar.Count - 1)
         ReDim m_etr_ind(bar.Count - 1)
         ReDim m_etr_95(bar.Count - 1)

         Dim azioni(bar.Count - 1) As System.Action
         For ibar As Integer = 0 To bar.Count - 1
            ' NOTA: Occorre creare un blocco locale per catturare oltre a IBAR
            Block2:
               ' The copy fixes the barrier index each action works on, since the actions run only
               ' after this loop is over.
               Dim ibr As Integer = ibar
               Dim azione As System.Action = Sub()
                               Dim etr As IList(Of RifEventoTraiettoria) = Nothing

                               ' Caratteristiche geometriche e quantitative dei massi
                               ' In caso di barriere artificiali
                               If bar(ibr).Artificiale AndAlso bar(ibr).EliminaMassi Then
                                  ' Artificial barriers that remove boulders fill neither the
                                  ' crossing list nor the min/max records here. Only the
                                  ' distributions below are computed for them.
                                  Select Case bar(ibr).Tipo
                                     Case TipoBarriera.Rilevato
                                        
                                     Case Else
                                        Debug.WriteLine("In ""DatiAnalisiBarriere.Calcola"": Caso non implementato")
                                  End Select
                               Else
                                  ' Fills the barrier's slot in m_itr_co and the etr list of
                                  ' crossing events in one pass.
                                  IndiciBarrieraCo(dtr, bar, ibr, m_itr_co(ibr), etr)

                                  ' Values start at 0 and source indices at -1, so the first
                                  ' crossing always sets both; with no crossing they stay that
                                  ' way.
                                  m_MaxEcin(ibr) = 0
                                  m_MaxEcit(ibr) = -1
                                  m_MinEcin(ibr) = 0
                                  m_MinEcit(ibr) = -1
                                  m_MaxVel(ibr) = 0
                                  m_MaxVet(ibr) = -1
                                  m_MinVel(ibr) = 0
                                  m_MinVet(ibr) = -1
                                  m_MaxHim(ibr) = 0
                                  m_MaxHit(ibr) = -1
                                  m_MinHim(ibr) = 0
                                  m_MinHit(ibr) = -1

                                  ' Each crossing is passed on by trajectory and event index; the
                                  ' barrier index itself is read from the event.
                                  If etr.Count > 0 Then
                                     For k As Integer = 0 To etr.Count - 1
                                        AggiornaBarriera(dtr, bar, etr(k).Indice, etr(k).IndiceEvento)
                                     Next
                                  End If
                               End If

                               ' Runs for every barrier, including artificial ones, so the
                               ' distributions exist even when the min/max records were not
                               ' filled.
                               m_dma_ind(ibr) = IndiciBarrieraDma(dtr, bar, ibr)
                               m_dma_95(ibr) = m_dma_ind(ibr).Quantile(0.95)

                               m_mma_ind(ibr) = IndiciBarrieraMma(dtr, bar, ibr)
                               m_mma_95(ibr) = m_mma_ind(ibr).Quantile(0.95)

                               m_him_ind(ibr) = IndiciBarrieraHim(dtr, bar, ibr)
                               m_him_95(ibr) = m_him_ind(ibr).Quantile(0.95)

                               m_vel_ind(ibr) = IndiciBarrieraVel(dtr, bar, ibr)
                               m_vel_95(ibr) = m_vel_ind(ibr).Quantile(0.95)

                               m_etr_ind(ibr) = IndiciBarrieraEtr(dtr, bar, ibr)
                               m_etr_95(ibr) = m_etr_ind(ibr).Quantile(0.95)
                            End Sub
               azioni(ibar) = azione
         Next

         ris = UtilPar.Esegui(azioni, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)

         Return ris
      End Function


      ''' <summary>
      ''' The barrier slot comes from the event's IndiceA, not from the loop that called it. Strict
      ''' comparisons keep the first trajectory met on ties. Only the trajectory index is stored,
      ''' not the event.
      ''' </summary>
      Private Sub AggiornaBarriera(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal itr As Integer, ByVal ie As Integer)
         ' Nel caso di passaggio attraverso una barriera
         ' Indice della barriera
         Dim ibr As Integer = dtr(itr)(ie).IndiceA

         ' Energia cinetica
         Dim ecin As Double = dtr(itr)(ie).EnergiaTr0
         If m_MaxEcit(ibr) < 0 OrElse m_MaxEcin(ibr) < ecin Then
            m_MaxEcit(ibr) = itr
            m_MaxEcin(ibr) = ecin
         End If
         If m_MinEcit(ibr) < 0 OrElse m_MinEcin(ibr) > ecin Then
            m_MinEcit(ibr) = itr
            m_MinEcin(ibr) = ecin
         End If

         ' Velocità traslazionale
         Dim vtr As Double = dtr(itr)(ie).Velocita0.Modulo
         If m_MaxVet(ibr) < 0 OrElse m_MaxVel(ibr) < vtr Then
            m_MaxVet(ibr) = itr
            m_MaxVel(ibr) = vtr
         End If
         If m_MinVet(ibr) < 0 OrElse m_MinVel(ibr) > vtr Then
            m_MinVet(ibr) = itr
            m_MinVel(ibr) = vtr
         End If

         ' Altezza di impatto (se esiste)
         Dim him As Double
         Dim vim As Double
         ' Height counts only when AltezzaImpatto reports one for the crossing point; vim is not
         ' used here.
         If bar(ibr).AltezzaImpatto(dtr(itr)(ie).Punto, him, vim) Then
            If m_MaxHit(ibr) < 0 OrElse m_MaxHim(ibr) < him Then
               m_MaxHit(ibr) = itr
               m_MaxHim(ibr) = him
            End If
            If m_MinHit(ibr) < 0 OrElse m_MinHim(ibr) > him Then
               m_MinHit(ibr) = itr
               m_MinHim(ibr) = him
            End If
         End If
      End Sub

      ''' <summary>
      ''' Adds the boulder diameter once per matching crossing event, so a trajectory that crosses
      ''' the same barrier twice counts twice. Disabled and missing trajectories are skipped.
      ''' </summary>
      Private Function IndiciBarrieraDma(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
         Dim ris As StatIndici
         Dim val As New List(Of Double)
         For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
            If dtr(itr) Is Nothing OrElse dtr(itr).Disattiva Then Continue For
            For ie As Integer = 0 To dtr(itr).NumeroEventi - 1
               If dtr(itr)(ie).Tipo = TipoEvento.Barriera AndAlso _
                  dtr(itr)(ie).IndiceA = ibar Then
                  val.Add(dtr(itr).Masso.Diametro)
               End If
            Next
         Next
         ris = New StatIndici
         ' The range passed covers the whole list; an empty list passes 0 to -1.
         ris.Calcola(val, 0, val.Count - 1)
         Return ris
      End Function

      Private Function IndiciBarrieraMma(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
         Dim ris As StatIndici
         Dim val As New List(Of Double)
         For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
            If dtr(itr) Is Nothing OrElse dtr(itr).Disattiva Then Continue For
            For ie As Integer = 0 To dtr(itr).NumeroEventi - 1
               If dtr(itr)(ie).Tipo = TipoEvento.Barriera AndAlso _
                  dtr(itr)(ie).IndiceA = ibar Then
                  val.Add(dtr(itr).Masso.Massa)
               End If
            Next
         Next
         ris = New StatIndici
         ris.Calcola(val, 0, val.Count - 1)
         Return ris
      End Function

      ''' <summary>
      ''' Only crossings for which AltezzaImpatto returns True add a value, so this list can be
      ''' shorter than the diameter list.
      ''' </summary>
      Private Function IndiciBarrieraHim(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
         Dim ris As StatIndici
         Dim val As New List(Of Double)
         Dim him, vim As Double
         For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
            If dtr(itr) Is Nothing OrElse dtr(itr).Disattiva Then Continue For
            For ie As Integer = 0 To dtr(itr).NumeroEventi - 1
               If dtr(itr)(ie).Tipo = TipoEvento.Barriera AndAlso _
                  dtr(itr)(ie).IndiceA = ibar AndAlso _
                  bar(ibar).AltezzaImpatto(dtr(itr)(ie).Punto, him, vim) Then
                  val.Add(him)
               End If
            Next
         Next
         ris = New StatIndici
         ris.Calcola(val, 0, val.Count - 1)
         Return ris
      End Function

      ''' <summary>
      ''' Uses the modulus of Velocita0 alone, unlike the trajectory analysis, which takes the
      ''' larger of Velocita0 and Velocita1.
      ''' </summary>
      Private Function IndiciBarrieraVel(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
         Dim ris As StatIndici
         Dim val As New List(Of Double)
         For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
            If dtr(itr) Is Nothing OrElse dtr(itr).Disattiva Then Continue For
            For ie As Integer = 0 To dtr(itr).NumeroEventi - 1
               If dtr(itr)(ie).Tipo = TipoEvento.Barriera AndAlso dtr(itr)(ie).IndiceA = ibar Then
                  val.Add(dtr(itr)(ie).Velocita0.Modulo)
               End If
            Next
         Next
         ris = New StatIndici
         ris.Calcola(val, 0, val.Count - 1)
         Return ris
      End Function
      ''' <summary>
      ''' Uses EnergiaTr0 alone, which is the same value AggiornaBarriera uses for the energy
      ''' min/max.
      ''' </summary>
      Private Function IndiciBarrieraEtr(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
         Dim ris As StatIndici
         Dim val As New List(Of Double)
         For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
            If dtr(itr) Is Nothing OrElse dtr(itr).Disattiva Then Continue For
            For ie As Integer = 0 To dtr(itr).NumeroEventi - 1
               If dtr(itr)(ie).Tipo = TipoEvento.Barriera AndAlso dtr(itr)(ie).IndiceA = ibar Then
                  val.Add(dtr(itr)(ie).EnergiaTr0)
               End If
            Next
         Next
         ris = New StatIndici
         ris.Calcola(val, 0, val.Count - 1)
         Return ris
      End Function

#End Region

  End Class

#End Region
#End Region
End Class
