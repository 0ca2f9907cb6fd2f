Option Strict On

Imports [IS].MideVanUtil.Ambiente
Imports [IS].MideVanBase.Geo2D
Imports [IS].MideVanExtra.Analisi
Imports [IS].MideVanExtra.Beans
Imports [IS].MideVanExtra.ConstraintDaCodice

'''<summary> Oggetto di geometria di progetto per caduta massi bidimensionale </summary>
Partial Public NotInheritable Class GeoCadutaMassi2D

#Region "Valutazione analisi traiettorie"

    Partial Public NotInheritable Class DatiAnalisiTraiettorie

        '.Parametri generali
        Private m_trm() As DatiTraiettoria          'Array delle traiettorie calcolate
        ''' <summary>
        ''' Counts both trajectories marked Disattiva and slots that no task filled, so it can
        ''' exceed the number of trajectories the options disabled.
        ''' </summary>
        Private m_ntd As Integer                    'Traiettorie disattivate
        '.Massimi di tempo in assoluto
        Private m_it_tmax As Integer                'Indice della traiettoria
        Private m_ie_tmax As Integer                'Indice dell'evento
        Private m_it_tmin As Integer                'Indice della traiettoria
        Private m_ie_tmin As Integer                'Indice dell'evento
        ''' <summary>
        ''' Holds each trajectory's own maximum. Both the max and the min indices above point into
        ''' this array, so the "minimum" is the smallest per-trajectory maximum, not the smallest
        ''' event value.
        ''' </summary>
        Private m_v_tmax() As Double                'Valori del massimo/minimo di tempo per ogni traiettoria
        '.Massimi di energia alle barriere
        Private m_it_emax As Integer                'Indice della traiettoria
        Private m_ie_emax As Integer                'Indice dell'evento
        Private m_it_emin As Integer                'Indice della traiettoria
        Private m_ie_emin As Integer                'Indice dell'evento
        Private m_v_emax() As Double                'Valori del massimo/minimo di energia per ogni traiettoria
        '.Massimi di velocita' in assoluto
        Private m_it_vmax As Integer                'Indice della traiettoria
        Private m_ie_vmax As Integer                'Indice dell'evento
        Private m_it_vmin As Integer                'Indice della traiettoria
        Private m_ie_vmin As Integer                'Indice dell'evento
        Private m_v_vmax() As Double                'Valori del massimo/minimo di velocita per ogni traiettoria
        '.Massimi di distanza
        Private m_it_dmax As Integer                'Indice della traiettoria
        Private m_ie_dmax As Integer                'Indice dell'evento
        Private m_it_dmin As Integer                'Indice della traiettoria
        Private m_ie_dmin As Integer                'Indice dell'evento
        Private m_v_dmax() As Double                'Valori del massimo/minimo di distanza per ogni traiettoria

        ''' <summary> Esegue un'analisi delle traiettorie possibili a partire da un elenco di masgi </summary>
        ''' <param name="ter"> Parametri geotecnici (array) </param>
        ''' <param name="bar"> Ostacoli e barriere (array) </param>
        ''' <param name="pud"> Punti di disgaggio (originale) </param>
        ''' <param name="dpr"> Profilo longitudinale (originale) </param>
        ''' <param name="dg"> Elenco delle geometrie da utilizzare (originale) </param>
        ''' <param name="opz"> Opzioni di calcolo (originale) </param>
        ''' <param name="erras"> Ascoltatore di eventuali errori </param>
        Friend Function Calcola(ByVal ter As IList(Of DatiTerreno), ByVal bar As IList(Of DatiBarriera), ByVal pud As IList(Of DatiPuntoDisgaggio), ByVal dpr As DatiProfilo, ByVal dg As DatiAnalisiGeometria, ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean
            '.Predispone gli oggetti da passare via via agli utilizzatori
            Dim condivisi As New DatiCondivisi
            ' One DatiCondivisi instance is shared by every task. It carries the inputs and, through Risultato, the
            ' object whose m_trm slots the tasks fill.
            condivisi.Terreni = ter
            condivisi.PuntiDisgaggio = pud
            condivisi.Geometria = dg
            condivisi.Risultato = Me
            condivisi.Profilo = dpr
            condivisi.Barriere = bar
            condivisi.Opzioni = opz
            Dim ii As Integer = 0
            ' This count must equal the number of tasks built below, because their IndiceTraiettoria indices run
            ' from 0 to ntr - 1.
            Dim ntr As Integer = TraiettorieTotali(condivisi.PuntiDisgaggio)
            m_ntd = 0
            ' With no boulders ntr is 0 and the arrays are empty, so every index below stays -1.
            ReDim m_trm(0 To ntr - 1)
            '.Esegue la valutazione di tutte le traiettorie
            m_it_tmax = -1
            m_ie_tmax = -1
            m_it_tmin = -1
            m_ie_tmin = -1
            ReDim m_v_tmax(0 To ntr - 1)
            m_it_emax = -1
            m_ie_emax = -1
            m_it_emin = -1
            m_ie_emin = -1
            ReDim m_v_emax(0 To ntr - 1)
            m_it_vmax = -1
            m_ie_vmax = -1
            m_it_vmin = -1
            m_ie_vmin = -1
            ReDim m_v_vmax(0 To ntr - 1)
            m_it_dmax = -1
            m_ie_dmax = -1
            m_it_dmin = -1
            m_ie_dmin = -1
            ReDim m_v_dmax(0 To ntr - 1)
            ' Each task writes only its own m_trm slot, so tasks never write the same element even
            ' when run in parallel.
            Dim tasks As New List(Of Action)
            ii = 0
            For io As Integer = 0 To condivisi.PuntiDisgaggio.Count - 1
                For im As Integer = 0 To condivisi.PuntiDisgaggio(io).NumeroMassi - 1
                    ' Passing Nothing leaves the indices at 0; they and Condivisi are assigned next.
                    Dim compito As New DatiCondivisi.Compito(Nothing)
                    compito.Condivisi = condivisi
                    compito.IndicePunto = io
                    compito.IndiceMasso = im
                    ' Trajectories are numbered release point by release point, the same order as
                    ' IndiceTraiettoria. For example, with 3 and 2 boulders, (io=1, im=1) gets
                    ' slot 4.
                    compito.IndiceTraiettoria = ii
                    Dim task As New Action(AddressOf compito.Calcola)
                    tasks.Add(task)
                    ii += 1
                Next
            Next
            '.Corpo vero e proprio del calcolo, con indici che rTraiettoria non devono essere sovrapposti
            '. Esecuzione parallela o normale degli eventi
            Dim eseguito As Boolean = UtilPar.Esegui(tasks, condivisi.Opzioni.CalcoloParallelo, condivisi.Opzioni.TimeoutParallelo, erras)

            ' Runs after Esegui returns. A slot still Nothing is treated like a disabled
            ' trajectory and is skipped by all extremes.
            For it As Integer = 0 To m_trm.Length - 1
                If m_trm(it) Is Nothing OrElse m_trm(it).Disattiva Then
                    m_ntd += 1
                Else
                    ' An index of -1 means no event seen yet, so the first event is always taken
                    ' even when its value is 0. Later events replace it only when strictly larger,
                    ' so ties keep the earliest event.
                    Dim vte_max As Integer = -1         'Evento con massimo valore di Tempo
                    Dim vee_max As Integer = -1         'Evento con massimo valore di Energia
                    Dim vve_max As Integer = -1         'Evento con massimo valore di Velocita'
                    Dim vde_max As Integer = -1         'Evento con massimo valore di Distanza
                    Dim vte As Double = 0.0             'Tempo dell'evento con massimo valore di tempo
                    Dim vee As Double = 0.0             'Energia dell'evento con massimo valore di energia
                    Dim vve As Double = 0.0             'Velocita' dell'evento con massimo valore di velocita
                    Dim vde As Double = 0.0             'Distanza dell'evento con massimo valore di distanza
                    For ie As Integer = 0 To m_trm(it).NumeroEventi - 1
                        Dim vta As Double = m_trm(it)(ie).Tempo
                        ' Takes the larger of the two energies stored on the event, unlike the
                        ' barrier statistics, which use EnergiaTr0 only.
                        Dim vea As Double = Math.Max(m_trm(it)(ie).EnergiaTr0, m_trm(it)(ie).EnergiaTr1)
                        Dim vva As Double = Math.Max(m_trm(it)(ie).Velocita0.Modulo, m_trm(it)(ie).Velocita1.Modulo)
                        '.Calcola la distanza dell'evento dal punto di disgaggio
                        Dim vda As Double
                        With m_trm(it)(ie)
                            ' Horizontal distance only, measured from event 0 of the same
                            ' trajectory; height differences are ignored. For example, an event at
                            ' x=42.5 with event 0 at x=10 gives 32.5.
                            vda = Math.Abs(.Punto.x - m_trm(it)(0).Punto.x)
                        End With
                        '.Memorizza, se trovato, il valore massimo nella traiettoria per il tempo
                        If vte_max < 0 OrElse vte < vta Then
                            vte_max = ie : vte = vta
                        End If
                        '.Memorizza, se trovato, il valore massimo nella traiettoria per l'energia
                        If vee_max < 0 OrElse vee < vea Then
                            vee_max = ie : vee = vea
                        End If
                        '.Memorizza, se trovato, il valore massimo nella traiettoria per la velocita'
                        If vve_max < 0 OrElse vve < vva Then
                            vve_max = ie : vve = vva
                        End If
                        '.Memorizza, se trovato, il valore massimo nella traiettoria per la distanza
                        If vde_max < 0 OrElse vde < vda Then
                            vde_max = ie : vde = vda
                        End If
                    Next
                    '.Memorizza valori del max/min per tempo
                    m_v_tmax(it) = vte
                    m_v_emax(it) = vee
                    m_v_vmax(it) = vve
                    m_v_dmax(it) = vde
                    '.Memorizza, se trovato, il valore massimo nell'intero elenco delle traiettorie.
                    If m_it_tmax < 0 OrElse m_ie_tmax < 0 OrElse m_v_tmax(m_it_tmax) < vte Then
                        m_it_tmax = it : m_ie_tmax = vte_max
                    End If
                    If m_it_tmin < 0 OrElse m_ie_tmin < 0 OrElse m_v_tmax(m_it_tmin) > vte Then
                        m_it_tmin = it : m_ie_tmin = vte_max
                    End If
                    If m_it_emax < 0 OrElse m_ie_emax < 0 OrElse m_v_emax(m_it_emax) < vee Then
                        m_it_emax = it : m_ie_emax = vee_max
                    End If
                    If m_it_emin < 0 OrElse m_ie_emin < 0 OrElse m_v_emax(m_it_emin) > vee Then
                        m_it_emin = it : m_ie_emin = vee_max
                    End If
                    If m_it_vmax < 0 OrElse m_ie_vmax < 0 OrElse m_v_vmax(m_it_vmax) < vve Then
                        m_it_vmax = it : m_ie_vmax = vve_max
                    End If
                    If m_it_vmin < 0 OrElse m_ie_vmin < 0 OrElse m_v_vmax(m_it_vmin) > vve Then
                        m_it_vmin = it : m_ie_vmin = vve_max
                    End If
                    If m_it_dmax < 0 OrElse m_ie_dmax < 0 OrElse m_v_dmax(m_it_dmax) < vde Then
                        m_it_dmax = it : m_ie_dmax = vde_max
                    End If
                    If m_it_dmin < 0 OrElse m_ie_dmin < 0 OrElse m_v_dmax(m_it_dmin) > vde Then
                        m_it_dmin = it : m_ie_dmin = vde_max
                    End If
                End If
            Next

            ' The summaries above are built even when Esegui reports failure; only the flag tells
            ' the caller.
            Return eseguito
        End Function

        ''' <summary> Traiettorie ed eventi con il massimo e il minimo di tempo </summary>
        Friend Sub TraiettoriaTmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            ' With no active trajectory the indices stay -1, and reading m_v_tmax(-1) throws
            ' IndexOutOfRangeException, so check the result of Calcola first.
            itr_max = m_it_tmax
            ie_max = m_ie_tmax
            v_max = m_v_tmax(m_it_tmax)
            itr_min = m_it_tmin
            ie_min = m_ie_tmin
            v_min = m_v_tmax(m_it_tmin)
        End Sub
        ''' <summary> Massimo di tempo della traiettoria indicata </summary>
        Friend Function TraiettoriaTmax(ByVal itr As Integer) As Double
            ' Returns 0 for a disabled or unfilled trajectory, not an error.
            Return m_v_tmax(itr)
        End Function

        ''' <summary> Traiettorie ed eventi con il massimo e il minimo di energia </summary>
        Friend Sub TraiettoriaEmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            ' Same -1 rule as TraiettoriaTmax.
            itr_max = m_it_emax
            ie_max = m_ie_emax
            v_max = m_v_emax(m_it_emax)
            itr_min = m_it_emin
            ie_min = m_ie_emin
            v_min = m_v_emax(m_it_emin)
        End Sub
        ''' <summary> Massimo di energia della traiettoria indicata </summary>
        Friend Function TraiettoriaEmax(ByVal itr As Integer) As Double
            Return m_v_emax(itr)
        End Function

        ''' <summary> Traiettorie ed eventi con il massimo e il minimo di velocita' </summary>
        Friend Sub TraiettoriaVmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            ' Same -1 rule as TraiettoriaTmax.
            itr_max = m_it_vmax
            ie_max = m_ie_vmax
            v_max = m_v_vmax(m_it_vmax)
            itr_min = m_it_vmin
            ie_min = m_ie_vmin
            v_min = m_v_vmax(m_it_vmin)
        End Sub
        ''' <summary> Massimo di velocita' della traiettoria indicata </summary>
        Friend Function TraiettoriaVmax(ByVal itr As Integer) As Double
            Return m_v_vmax(itr)
        End Function

        ''' <summary> Traiettorie ed eventi con il massimo e il minimo di distanza </summary>
        Friend Sub TraiettoriaDmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            ' Same -1 rule as TraiettoriaTmax.
            itr_max = m_it_dmax
            ie_max = m_ie_dmax
            v_max = m_v_dmax(m_it_dmax)
            itr_min = m_it_dmin
            ie_min = m_ie_dmin
            v_min = m_v_dmax(m_it_dmin)
        End Sub
        ''' <summary> Massimo di distanza della traiettoria indicata </summary>
        Friend Function TraiettoriaDmax(ByVal itr As Integer) As Double
            Return m_v_dmax(itr)
        End Function

        '.Numero totale di traiettorie per tutti i punti di disgaggio
        Private Function TraiettorieTotali(ByVal pud As IList(Of DatiPuntoDisgaggio)) As Integer
            Dim ntr As Integer = 0
            For io As Integer = 0 To pud.Count - 1
                ntr += pud(io).NumeroMassi
            Next
            Return ntr
        End Function

        '.Indice della traiettoria a partire dal punto di disgaggio e dal masso
        Private Function IndiceTraiettoria(ByVal pud As IList(Of DatiPuntoDisgaggio), ByVal io As Integer, ByVal im As Integer) As Integer
            ' Skips the boulders of all earlier release points. This must stay in step with the ii
            ' numbering in Calcola.
            Dim ind As Integer = 0
            For ii As Integer = 0 To io - 1
                ind += pud(ii).NumeroMassi
            Next
            Return ind + im
        End Function

        ''' <summary>
        ''' Inputs shared by all trajectory tasks, plus the result object they write into.
        ''' </summary>
        Friend Class DatiCondivisi
            '.Parametri in ingresso
            Public Barriere As IList(Of DatiBarriera)
            Public Geometria As DatiAnalisiGeometria
            Public Profilo As DatiProfilo
            Public Opzioni As OpzioniCalcolo
            Public PuntiDisgaggio As IList(Of DatiPuntoDisgaggio)
            Public Terreni As IList(Of DatiTerreno)
            '.Parametri in uscita
            Public Risultato As DatiAnalisiTraiettorie
            ''' <summary>
            ''' State of one task: IndicePunto is the release point, IndiceMasso the boulder within it, IndiceTraiettoria the output
            ''' slot.
            ''' </summary>
            Friend Class Compito
                Public IndiceMasso As Integer
                Public IndicePunto As Integer
                Public IndiceTraiettoria As Integer
                Public Condivisi As DatiCondivisi
                ''' <summary>
                ''' Copies the three indices only; Condivisi is not copied and is set by the caller.
                ''' </summary>
                Public Sub New(ByVal other As Compito)
                    If other IsNot Nothing Then
                        IndicePunto = other.IndicePunto
                        IndiceTraiettoria = other.IndiceTraiettoria
                        IndiceMasso = other.IndiceMasso
                    End If
                End Sub
                Public Sub Calcola()
                    Dim ma As DatiMasso = Nothing
                    Dim qa As G2dPunto = G2dPunto.Zero
                    Dim va As G2dVettore = G2dVettore.Zero
                    GeoCadutaMassi2D.GeneraMasso(Condivisi.PuntiDisgaggio, IndicePunto, IndiceMasso, Condivisi.Opzioni, ma, qa, va)
                    Dim dtr As New DatiTraiettoria(ma)
                    dtr.Calcola(qa, va, Condivisi.Terreni, Condivisi.Profilo, Condivisi.Barriere, Condivisi.Geometria, Condivisi.Opzioni)
                    ' DisattivaTrPerErrore disables trajectories that stopped as Nullo or Errore.
                    ' DisattivaTrPerLimiti disables those that stopped as OltreLimiti. Disabled
                    ' trajectories are still stored but excluded from all extremes and barrier
                    ' statistics.
                    If (Condivisi.Opzioni.DisattivaTrPerErrore AndAlso (dtr.Arresto = TipoArresto.Nullo OrElse dtr.Arresto = TipoArresto.Errore)) OrElse (Condivisi.Opzioni.DisattivaTrPerLimiti AndAlso dtr.Arresto = TipoArresto.OltreLimiti) Then
                        dtr.Disattiva = True
                    End If
                    ' Slot IndiceTraiettoria belongs to this task alone.
                    Condivisi.Risultato.m_trm(IndiceTraiettoria) = dtr
                End Sub
            End Class
        End Class

    End Class

#End Region

#Region "Valutazione analisi barriere"

    Partial Public NotInheritable Class DatiAnalisiBarriere


        ''' <summary> I numeri di traiettorie che impattano con le barriere (sara` estesa su richiesta alle disattivate). Va indicizzata con l'indice della barriera (Indice)  </summary>
        Private m_itr_co(-1)() As Integer

        '.STATISTICHE DI CALCOLO sulle classi espansivo-sgretolamento-lanciamento per energia cinetica della singola traiettoria
        Private m_MaxEcin(-1) As Double            'Energia cinetica massima indicizzata per barriera
        Private m_MaxEcit(-1) As Integer           'Indice traiettoria di energia cinetica massima indicizzata per barriera
        Private m_MinEcin(-1) As Double            'Energia cinetica minima indicizzata per barriera
        Private m_MinEcit(-1) As Integer           'Indice traiettoria di energia cinetica minima indicizzata per barriera
        '.STATISTICHE DI CALCOLO sulle classi espansivo-sgretolamento-lanciamento per velocita' della singola traiettoria
        Private m_MaxVel(-1) As Double             'Velocita' massima indicizzata per barriera
        Private m_MaxVet(-1) As Integer            'Indice traiettoria di velocita' massima indicizzata per barriera
        Private m_MinVel(-1) As Double             'Velocita' minima indicizzata per barriera
        Private m_MinVet(-1) As Integer            'Indice traiettoria di velocita' minima indicizzata per barriera
        '.STATISTICHE DI CALCOLO sulle classi espansivo-sgretolamento per massimo di altezza di impatto della singola traiettoria
        Private m_MaxHim(-1) As Double             'Altezza massima indicizzata per barriera
        Private m_MaxHit(-1) As Integer            'Indice traiettoria di altezza massima indicizzata per barriera
        Private m_MinHim(-1) As Double             'Altezza minima indicizzata per barriera
        Private m_MinHit(-1) As Integer            'Indice traiettoria di altezza minima indicizzata per barriera
        '.STATISTICHE sulle classi sgretolamento-lanciamento per frammenti o massi
        Private m_dma_ind(-1) As StatIndici        'Statistiche di diametro dei massi
        Private m_dma_95(-1) As Double             'Percentile 95% di diametro dei frammenti
        Private m_mma_ind(-1) As StatIndici        'Statistiche di massa dei massi
        Private m_mma_95(-1) As Double             'Percentile 95% di massa dei frammenti
        Private m_him_ind(-1) As StatIndici        'Statistiche di altezza di impatto
        Private m_him_95(-1) As Double             'Percentile 95% di altezzza di impatto
        Private m_vel_ind(-1) As StatIndici        'Statistiche di velocita' sulle barriere
        Private m_vel_95(-1) As Double             'Percentile 95% di velocita' sulle barriere
        Private m_etr_ind(-1) As StatIndici        'Statistiche di energia sulle barriere
        Private m_etr_95(-1) As Double             'Percentile 95% di energia sulle barriere

        Friend Sub New()
            'Nothing...
        End Sub

        ''' <summary> Esegue un'analisi delle barriere </summary>
        ''' <param name="bar"> Ostacoli e barriere (array) </param>
        ''' <param name="dtr"> Risultati dell'analisi delle traiettorie (originale) </param>
        ''' <param name="opz"> Opzioni di calcolo (originale) </param>
        Friend Sub New(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo)
            ' Errors from this constructor go to Err.PattumieraErrori, and the Boolean result of
            ' Calcola is not kept.
            Me.New()
            Calcola(dtr, bar, opz, Err.PattumieraErrori)
        End Sub

        ''' <summary> Numero di traiettorie connesse: vengono comunque incluse quelle disattivate. Parametro indicizzato con un solo indice, relativo alla barriera </summary>
        Default Public ReadOnly Property NumCo(ByVal ibar As Integer) As Integer
            Get
                Return m_itr_co(ibar).Length
            End Get
        End Property
        ''' <summary> Indici delle traiettorie connesse. Parametro doppiamente indicizzato, con l'indice della barriera e l'indice della traiettoria connessa </summary>
        Public ReadOnly Property IndCo(ByVal ibar As Integer, ByVal ind As Integer) As Integer
            Get
                Return m_itr_co(ibar)(ind)
            End Get
        End Property

        ''' <summary> Energia cinetica massima indicizzata per barriera </summary>
        Public ReadOnly Property MaxEcin(ByVal ind As Integer) As Double
            Get
                Return m_MaxEcin(ind)
            End Get
        End Property
        ''' <summary> Indice traiettoria di energia cinetica massima indicizzata per barriera </summary>
        Public ReadOnly Property IndMaxEcin(ByVal ind As Integer) As Integer
            Get
                Return m_MaxEcit(ind)
            End Get
        End Property
        ''' <summary> Energia cinetica minima indicizzata per barriera </summary>
        Public ReadOnly Property MinEcin(ByVal ind As Integer) As Double
            Get
                Return m_MinEcin(ind)
            End Get
        End Property
        ''' <summary> Indice traiettoria di energia cinetica minima indicizzata per barriera </summary>
        Public ReadOnly Property IndMinEcin(ByVal ind As Integer) As Integer
            Get
                Return m_MinEcit(ind)
            End Get
        End Property

        ''' <summary> Velocita' massima indicizzata per barriera </summary>
        Public ReadOnly Property MaxVtr(ByVal ind As Integer) As Double
            Get
                Return m_MaxVel(ind)
            End Get
        End Property
        ''' <summary> Indice traiettoria di velocita' massima indicizzata per barriera </summary>
        Public ReadOnly Property IndMaxVtr(ByVal ind As Integer) As Integer
            Get
                Return m_MaxVet(ind)
            End Get
        End Property
        ''' <summary> Velocita' minima indicizzata per barriera </summary>
        Public ReadOnly Property MinVtr(ByVal ind As Integer) As Double
            Get
                Return m_MinVel(ind)
            End Get
        End Property
        ''' <summary> Indice traiettoria di velocita' minima indicizzata per barriera </summary>
        Public ReadOnly Property IndMinVtr(ByVal ind As Integer) As Integer
            Get
                Return m_MinVet(ind)
            End Get
        End Property

        ''' <summary> Altezza massima indicizzata per barriera </summary>
        Public ReadOnly Property MaxHim(ByVal ind As Integer) As Double
            Get
                Return m_MaxHim(ind)
            End Get
        End Property
        ''' <summary> Indice traiettoria di altezza massima indicizzata per barriera </summary>
        Public ReadOnly Property IndMaxHim(ByVal ind As Integer) As Integer
            Get
                Return m_MaxHit(ind)
            End Get
        End Property
        ''' <summary> Altezza minima variabile indicizzata per barriera </summary>
        Public ReadOnly Property MinHim(ByVal ind As Integer) As Double
            Get
                Return m_MinHim(ind)
            End Get
        End Property
        ''' <summary> Indice traiettoria di altezza minima indicizzata per barriera </summary>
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

        ''' <summary> Statistica di altezza di impatto </summary>
        Public ReadOnly Property StatHim(ByVal ind As Integer) As StatIndici
            Get
                Return m_him_ind(ind)
            End Get
        End Property
        ''' <summary> Percentile al 95% di altezza di impatto </summary>
        Public ReadOnly Property StatHim95(ByVal ind As Integer) As Double
            Get
                Return m_him_95(ind)
            End Get
        End Property
        ''' <summary> Statistica di velocita' di impatto </summary>
        Public ReadOnly Property StatVel(ByVal ind As Integer) As StatIndici
            Get
                Return m_vel_ind(ind)
            End Get
        End Property
        ''' <summary> Percentile al 95% di velocita' di impatto </summary>
        Public ReadOnly Property StatVel95(ByVal ind As Integer) As Double
            Get
                Return m_vel_95(ind)
            End Get
        End Property
        ''' <summary> Statistica di energia di impatto </summary>
        Public ReadOnly Property StatEtr(ByVal ind As Integer) As StatIndici
            Get
                Return m_etr_ind(ind)
            End Get
        End Property
        ''' <summary> Percentile al 95% di energia di impatto </summary>
        Public ReadOnly Property StatEtr95(ByVal ind As Integer) As Double
            Get
                Return m_etr_95(ind)
            End Get
        End Property
        Public ReadOnly Property NumeroBarriere() As Integer
            Get
                ' All per-barrier arrays get the same length in Calcola. Before Calcola they are
                ' declared with upper bound -1, so this returns 0.
                Return m_MaxEcin.Length
            End Get
        End Property

        ''' <summary> Esegue un'analisi delle barriere </summary>
        ''' <param name="dtr"> Risultati dell'analisi delle traiettorie (originale) </param>
        ''' <param name="bar"> Ostacoli e barriere (array) </param>
        ''' <param name="opz"> Parametri generale per l'analisi delle traiettorie </param>
        ''' <param name="erras"> Ascoltatore per gli errori </param>
        Friend Function Calcola(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean
            Dim condivisi As New DatiCondivisi
            condivisi.Traiettorie = dtr
            condivisi.Risultato = Me
            condivisi.Barriere = bar
            ' ReDim without Preserve discards any previous run. Numeric arrays restart at 0, while
            ' m_itr_co and the StatIndici entries restart as Nothing.
            ReDim m_itr_co(0 To condivisi.Barriere.Count - 1)
            ReDim m_MaxEcin(0 To condivisi.Barriere.Count - 1)
            ReDim m_MaxEcit(0 To condivisi.Barriere.Count - 1)
            ReDim m_MinEcin(0 To condivisi.Barriere.Count - 1)
            ReDim m_MinEcit(0 To condivisi.Barriere.Count - 1)
            ReDim m_MaxVel(0 To condivisi.Barriere.Count - 1)
            ReDim m_MaxVet(0 To condivisi.Barriere.Count - 1)
            ReDim m_MinVel(0 To condivisi.Barriere.Count - 1)
            ReDim m_MinVet(0 To condivisi.Barriere.Count - 1)
            ReDim m_MaxHim(0 To condivisi.Barriere.Count - 1)
            ReDim m_MaxHit(0 To condivisi.Barriere.Count - 1)
            ReDim m_MinHim(0 To condivisi.Barriere.Count - 1)
            ReDim m_MinHit(0 To condivisi.Barriere.Count - 1)
            '.Redim sulle statistiche di analisi
            ReDim m_dma_ind(0 To condivisi.Barriere.Count - 1)
            ReDim m_dma_95(0 To condivisi.Barriere.Count - 1)
            ReDim m_mma_ind(0 To condivisi.Barriere.Count - 1)
            ReDim m_mma_95(0 To condivisi.Barriere.Count - 1)
            ReDim m_him_ind(0 To condivisi.Barriere.Count - 1)
            ReDim m_him_95(0 To condivisi.Barriere.Count - 1)
            ReDim m_vel_ind(0 To condivisi.Barriere.Count - 1)
            ReDim m_vel_95(0 To condivisi.Barriere.Count - 1)
            ReDim m_etr_ind(0 To condivisi.Barriere.Count - 1)
            ReDim m_etr_95(0 To condivisi.Barriere.Count - 1)
            ' One task per barrier; each gets its own index through IndiceBarriera.
            Dim tasks(0 To condivisi.Barriere.Count - 1) As Action
            For ibar As Integer = 0 To condivisi.Barriere.Count - 1
                Dim compito As New DatiCondivisi.Compito(Nothing)
                compito.Condivisi = condivisi
                compito.IndiceBarriera = ibar
                Dim task As New Action(AddressOf compito.Calcola)
                tasks(ibar) = task
            Next
            ' Esecuzione parallela o normale delle barriere
            Dim eseguito As Boolean = UtilPar.Esegui(tasks, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)
            ' Only Esegui's outcome is returned; the arrays keep whatever the tasks stored.
            Return eseguito
        End Function

#Region "Valutazione statistiche e procedure sulle barriere"

        ''' <summary>
        ''' The barrier is taken from the event's Indice, not from a parameter. The stored index is
        ''' the trajectory, not the event. A negative stored index marks an empty slot, so the first
        ''' impact always fills it.
        ''' </summary>
        Private Sub AggiornaBarriera(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal itr As Integer, ByVal ie As Integer)
            Dim ibar As Integer = dtr(itr)(ie).Indice
            ' Only EnergiaTr0 and Velocita0 are used here, matching IndiciBarrieraEtr and
            ' IndiciBarrieraVel.
            Dim eta As Double = dtr(itr)(ie).EnergiaTr0
            If m_MaxEcit(ibar) < 0 OrElse m_MaxEcin(ibar) < eta Then m_MaxEcit(ibar) = itr : m_MaxEcin(ibar) = eta
            If m_MinEcit(ibar) < 0 OrElse m_MinEcin(ibar) > eta Then m_MinEcit(ibar) = itr : m_MinEcin(ibar) = eta
            Dim vta As Double = dtr(itr)(ie).Velocita0.Modulo
            If m_MaxVet(ibar) < 0 OrElse m_MaxVel(ibar) < vta Then m_MaxVet(ibar) = itr : m_MaxVel(ibar) = vta
            If m_MinVet(ibar) < 0 OrElse m_MinVel(ibar) > vta Then m_MinVet(ibar) = itr : m_MinVel(ibar) = vta
            Dim aim As Double, pim As Double
            ' Height extremes change only when AltezzaImpatto returns True, so they can stay unset
            ' for a barrier even after energy and speed were filled; pim is not used.
            If bar(ibar).AltezzaImpatto(dtr(itr)(ie).Punto, aim, pim) Then
                If m_MaxHit(ibar) < 0 OrElse m_MaxHim(ibar) < aim Then m_MaxHit(ibar) = itr : m_MaxHim(ibar) = aim
                If m_MinHit(ibar) < 0 OrElse m_MinHim(ibar) > aim Then m_MinHit(ibar) = itr : m_MinHim(ibar) = aim
            End If
        End Sub

        '.Statistiche sui diametri
        Private Function IndiciBarrieraDma(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
            ' Only active trajectories count here, unlike NumCo, which includes disabled ones.
            ' Each matching event adds one value, so a boulder that hits the same barrier twice
            ' adds its diameter twice.
            Dim ldso As New List(Of Double)
            For it As Integer = 0 To dtr.NumeroTraiettorie - 1
                If Not dtr(it).Disattiva Then
                    For ie As Integer = 0 To dtr(it).NumeroEventi - 1
                        If dtr(it)(ie).Tipo = TipoEvento.Barriera AndAlso dtr(it)(ie).Indice = ibar Then
                            ldso.Add(dtr(it).Masso.Diametro)
                        End If
                    Next
                End If
            Next
            '.Crea una nuova statistica con gli elementi che sono stati trovati
            Dim si As New StatIndici
            ' Bounds are the first and last index, inclusive; with no impacts this passes 0 to -1.
            si.Calcola(ldso, 0, ldso.Count - 1)
            Return si
        End Function

        '.Statistiche sulle masse
        Private Function IndiciBarrieraMma(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
            Dim ldso As New List(Of Double)
            For it As Integer = 0 To dtr.NumeroTraiettorie - 1
                If Not dtr(it).Disattiva Then
                    For ie As Integer = 0 To dtr(it).NumeroEventi - 1
                        If dtr(it)(ie).Tipo = TipoEvento.Barriera AndAlso dtr(it)(ie).Indice = ibar Then
                            ' One mass per impact, repeated when a boulder hits the same barrier
                            ' more than once.
                            ldso.Add(dtr(it).Masso.Massa)
                        End If
                    Next
                End If
            Next
            '.Crea una nuova statistica con gli elementi che sono stati trovati
            Dim si As New StatIndici
            si.Calcola(ldso, 0, ldso.Count - 1)
            Return si
        End Function


        '.Statistiche sulle altezze
        Private Function IndiciBarrieraHim(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
            Dim ldso As New List(Of Double)
            For it As Integer = 0 To dtr.NumeroTraiettorie - 1
                If Not dtr(it).Disattiva Then
                    For ie As Integer = 0 To dtr(it).NumeroEventi - 1
                        Dim aim As Double, pim As Double
                        ' AndAlso calls AltezzaImpatto only for events on this barrier. Impacts
                        ' without a height are left out, so this sample can be smaller than the
                        ' speed or energy samples.
                        If dtr(it)(ie).Tipo = TipoEvento.Barriera AndAlso dtr(it)(ie).Indice = ibar AndAlso bar(ibar).AltezzaImpatto(dtr(it)(ie).Punto, aim, pim) Then
                            ldso.Add(aim)
                        End If
                    Next
                End If
            Next
            '.Crea una nuova statistica con gli elementi che sono stati trovati
            Dim si As New StatIndici
            si.Calcola(ldso, 0, ldso.Count - 1)
            Return si
        End Function

        '.Statistiche sulle velocita'
        Private Function IndiciBarrieraVel(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
            Dim ldso As New List(Of Double)
            For it As Integer = 0 To dtr.NumeroTraiettorie - 1
                If Not dtr(it).Disattiva Then
                    For ie As Integer = 0 To dtr(it).NumeroEventi - 1
                        If dtr(it)(ie).Tipo = TipoEvento.Barriera AndAlso dtr(it)(ie).Indice = ibar Then
                            ' Speed of the event's Velocita0, the same value AggiornaBarriera
                            ' uses.
                            ldso.Add(dtr(it)(ie).Velocita0.Modulo)
                        End If
                    Next
                End If
            Next
            Dim si As New StatIndici
            si.Calcola(ldso, 0, ldso.Count - 1)
            Return si
        End Function

        '.Statistiche sulle energie
        Private Function IndiciBarrieraEtr(ByVal dtr As DatiAnalisiTraiettorie, ByVal bar As IList(Of DatiBarriera), ByVal ibar As Integer) As StatIndici
            Dim ldso As New List(Of Double)
            For it As Integer = 0 To dtr.NumeroTraiettorie - 1
                If Not dtr(it).Disattiva Then
                    For ie As Integer = 0 To dtr(it).NumeroEventi - 1
                        If dtr(it)(ie).Tipo = TipoEvento.Barriera AndAlso dtr(it)(ie).Indice = ibar Then
                            ' EnergiaTr0 only, the same value AggiornaBarriera uses.
                            ldso.Add(dtr(it)(ie).EnergiaTr0)
                        End If
                    Next
                End If
            Next
            Dim si As New StatIndici
            si.Calcola(ldso, 0, ldso.Count - 1)
            Return si
        End Function

#End Region

        Partial Friend Class DatiCondivisi
            '.Parametri in ingresso
            Public Traiettorie As DatiAnalisiTraiettorie
            ''' <summary>
            ''' Inputs shared by all barrier tasks; Risultato is the result object.
            ''' </summary>
            Public Barriere As IList(Of DatiBarriera)
            '.Parametri in uscita
            Public Risultato As DatiAnalisiBarriere
            Partial Friend Class Compito
                Public IndiceBarriera As Integer
                Public Condivisi As DatiCondivisi
                ''' <summary>
                ''' Copies only the barrier index IndiceBarriera; Condivisi is set by the caller.
                ''' </summary>
                Public Sub New(ByVal other As Compito)
                    If other IsNot Nothing Then
                        IndiceBarriera = other.IndiceBarriera
                    End If
                End Sub
            End Class
        End Class
    End Class

#End Region

End Class
