Option Strict On
Option Explicit On
Option Infer Off

Imports System.Xml.Serialization

Partial Public NotInheritable Class GeoCadutaMassi3D

    '''<summary>
    '''Dati relativi ad una barriera
    '''</summary>
    '''<remarks></remarks>
    Partial Public NotInheritable Class DatiAnalisiBarriere

        '''<summary>
        '''Contenitore di variabili per il calcolo delle barriere
        '''</summary>
        '''<remarks></remarks>
        Partial Friend Class DatiCondivisi

            '''<summary>
            '''Contenitore di variabili per l'esecuzione in parallelo
            '''</summary>
            '''<remarks></remarks>
            Friend Class Compito

                ''' <summary>
                ''' IndiceBarriera is the index of this barrier in Barriere and in every per-barrier array of Risultato.
                ''' </summary>
                Public IndiceBarriera As Integer
                Public Condivisi As DatiCondivisi

                '''<summary>
                '''Costruttore di copia
                '''</summary>
                '''<remarks></remarks>
                Sub New(ByVal other As Compito)
                    ' Only IndiceBarriera is copied. Condivisi is left unset and must be assigned before Calcola runs,
                    ' since Calcola dereferences it throughout.
                    If other IsNot Nothing Then
                        Me.IndiceBarriera = other.IndiceBarriera
                    End If
                End Sub

                '''<summary>
                '''Calcola i dati relativi ad una barriera
                '''</summary>
                '''<remarks></remarks>
                Public Sub Calcola()
                    ' Extremes start at 0.0 with index -1 before any event of this barrier is
                    ' scanned, the same convention used for the sections.
                    Me.Condivisi.Risultato.m_MaxEcin(Me.IndiceBarriera) = 0.0#
                    Me.Condivisi.Risultato.m_MaxEcit(Me.IndiceBarriera) = -1
                    Me.Condivisi.Risultato.m_MinEcin(Me.IndiceBarriera) = 0.0#
                    Me.Condivisi.Risultato.m_MinEcit(Me.IndiceBarriera) = -1
                    Me.Condivisi.Risultato.m_MaxVel(Me.IndiceBarriera) = 0.0#
                    Me.Condivisi.Risultato.m_MaxVet(Me.IndiceBarriera) = -1
                    Me.Condivisi.Risultato.m_MinVel(Me.IndiceBarriera) = 0.0#
                    Me.Condivisi.Risultato.m_MinVet(Me.IndiceBarriera) = -1
                    Me.Condivisi.Risultato.m_MaxHim(Me.IndiceBarriera) = 0.0#
                    Me.Condivisi.Risultato.m_MaxHit(Me.IndiceBarriera) = -1
                    Me.Condivisi.Risultato.m_MinHim(Me.IndiceBarriera) = 0.0#
                    Me.Condivisi.Risultato.m_MinHit(Me.IndiceBarriera) = -1

                    'barriera nulla
                    If Me.Condivisi.Barriere(Me.IndiceBarriera).Tipologia.Tipo = TipoBarriera.Nullo Then
                        ' A barrier of type Nullo gets an empty collision list and empty
                        ' statistics. It returns before the scan, so no trajectory is ever
                        ' attributed to it.
                        Me.Condivisi.Risultato.m_itr_co(Me.IndiceBarriera) = New Integer() {}
                        Me.Condivisi.Risultato.m_dma_ind(Me.IndiceBarriera) = New StatIndici()
                        Me.Condivisi.Risultato.m_dma_95(Me.IndiceBarriera) = 0.0#
                        Me.Condivisi.Risultato.m_mma_ind(Me.IndiceBarriera) = New StatIndici()
                        Me.Condivisi.Risultato.m_mma_95(Me.IndiceBarriera) = 0.0#
                        Me.Condivisi.Risultato.m_him_ind(Me.IndiceBarriera) = New StatIndici()
                        Me.Condivisi.Risultato.m_him_95(Me.IndiceBarriera) = 0.0#
                        Me.Condivisi.Risultato.m_vel_ind(Me.IndiceBarriera) = New StatIndici()
                        Me.Condivisi.Risultato.m_vel_95(Me.IndiceBarriera) = 0.0#
                        Me.Condivisi.Risultato.m_etr_ind(Me.IndiceBarriera) = New StatIndici()
                        Me.Condivisi.Risultato.m_etr_95(Me.IndiceBarriera) = 0.0#
                        Return
                    End If

                    'traiettorie che collidono con la barriera
                    Dim lst As New SdaVetInteri
                    For itr As Integer = 0 To Me.Condivisi.Traiettorie.NumeroTraiettorie - 1
                        ' Deactivated trajectories contribute neither to the collision list nor to
                        ' the extremes.
                        If Me.Condivisi.Traiettorie.Traiettoria(itr).Disattiva Then Continue For
                        For ie As Integer = 0 To Me.Condivisi.Traiettorie.Traiettoria(itr).NumeroEventi - 1
                            ' An event belongs to this barrier only when it is a barrier event
                            ' whose IndiceA equals IndiceBarriera.
                            If Me.Condivisi.Traiettorie.Traiettoria(itr).Evento(ie).Tipo = TipoEvento.Barriera AndAlso Me.Condivisi.Traiettorie.Traiettoria(itr).Evento(ie).IndiceA = Me.IndiceBarriera Then
                                lst.Aggiungi(itr)
                                ' AggiornaBarriera runs once per matching event. A trajectory
                                ' hitting the barrier twice is passed to it twice, while the list
                                ' below keeps it once.
                                Call Me.Condivisi.Risultato.AggiornaBarriera(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, itr, ie)
                            End If
                        Next
                    Next
                    ' Sorting and then removing duplicates leaves each colliding trajectory once,
                    ' in ascending order. Example: hits {7, 3, 7} become {3, 7}.
                    lst.OrdCrescente()
                    lst.OrdEliminaDoppi()
                    ' Every write in this method goes to slot IndiceBarriera, so Compito instances with different
                    ' IndiceBarriera update different slots of the shared arrays.
                    Me.Condivisi.Risultato.m_itr_co(Me.IndiceBarriera) = lst.ToArray()

                    'calcola stat diametro dei massi
                    Me.Condivisi.Risultato.m_dma_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraDma(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
                    ' Same 95% estimate as for the sections: the mean plus Z times the deviation
                    ' from ScartoQuadraticoMedioN. Example: mean 3.0, deviation 1.0 gives 3.0 +
                    ' 1.645 * 1.0 ≈ 4.64.
                    Dim mu As Double = Me.Condivisi.Risultato.m_dma_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
                    Dim sgm As Double = Me.Condivisi.Risultato.m_dma_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
                    Dim z As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
                    Me.Condivisi.Risultato.m_dma_95(Me.IndiceBarriera) = mu + z * sgm

                    'calcola stat massa dei massi
                    Me.Condivisi.Risultato.m_mma_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraMma(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
                    mu = Me.Condivisi.Risultato.m_mma_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
                    sgm = Me.Condivisi.Risultato.m_mma_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
                    z = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
                    Me.Condivisi.Risultato.m_mma_95(Me.IndiceBarriera) = mu + z * sgm

                    'calcola stat altezza di impatto
                    Me.Condivisi.Risultato.m_him_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraHim(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
                    mu = Me.Condivisi.Risultato.m_him_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
                    sgm = Me.Condivisi.Risultato.m_him_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
                    z = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
                    Me.Condivisi.Risultato.m_him_95(Me.IndiceBarriera) = mu + z * sgm

                    'calcola stat velocità
                    Me.Condivisi.Risultato.m_vel_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraVel(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
                    mu = Me.Condivisi.Risultato.m_vel_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
                    sgm = Me.Condivisi.Risultato.m_vel_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
                    z = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
                    Me.Condivisi.Risultato.m_vel_95(Me.IndiceBarriera) = mu + z * sgm

                    'calcola stat energia
                    Me.Condivisi.Risultato.m_etr_ind(Me.IndiceBarriera) = Me.Condivisi.Risultato.IndiciBarrieraEtr(Me.Condivisi.Traiettorie, Me.Condivisi.Barriere, Me.IndiceBarriera)
                    mu = Me.Condivisi.Risultato.m_etr_ind(Me.IndiceBarriera).IndiciPosizione.MediaAritmetica
                    sgm = Me.Condivisi.Risultato.m_etr_ind(Me.IndiceBarriera).IndiciVariabilita.ScartoQuadraticoMedioN
                    z = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
                    Me.Condivisi.Risultato.m_etr_95(Me.IndiceBarriera) = mu + z * sgm
                End Sub

            End Class

        End Class

    End Class


    '''<summary>
    '''Dati relativi ad una sezione
    '''</summary>
    '''<remarks></remarks>
    Public NotInheritable Class DatiSezione

        Private m_n As String
        Private m_pp As G3dPunto
        Private m_np As G3dVettore

        ''' <summary>
        ''' Each extreme pairs a value with the index of the trajectory that reached it. Index -1
        ''' with value 0.0 means no trajectory set it.
        ''' </summary>
        Private m_ntr As Integer
        Private m_emax As Double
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

        ''' <summary>
        ''' Each statistic pairs a StatIndici with its 95% estimate. Calcola replaces both.
        ''' </summary>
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

        '''<summary>
        '''Costruttore di default
        '''</summary>
        '''<remarks></remarks>
        Friend Sub New()
            Me.New(String.Empty, G3dPunto.Zero, G3dVettore.Zero)
        End Sub

        '''<summary>
        '''Costruttore
        '''</summary>
        '''<remarks></remarks>
        Friend Sub New(ByVal ns As String, ByVal p As G3dPunto, ByVal n As G3dVettore)
            m_n = ns
            m_pp = p
            ' The normal goes through Versore whenever it is stored, here and in the Versore
            ' setter, so every stored normal has been through that call whichever path set it.
            m_np = n : m_np.Versore()

            m_ntr = 0
            m_emax = 0.0#
            m_itemax = -1
            m_emin = 0.0#
            m_itemin = -1
            m_vmax = 0.0#
            m_itvmax = -1
            m_vmin = 0.0#
            m_itvmin = -1
            m_hmax = 0.0#
            m_ithmax = -1
            m_hmin = 0.0#
            m_ithmin = -1

            m_dma_ind = New StatIndici()
            m_dma_95 = 0.0#
            m_mma_ind = New StatIndici()
            m_mma_95 = 0.0#
            m_hpr_ind = New StatIndici()
            m_hpr_95 = 0.0#
            m_vtr_ind = New StatIndici()
            m_vtr_95 = 0.0#
            m_etr_ind = New StatIndici()
            m_etr_95 = 0.0#
        End Sub

        '''<summary>
        '''Nome della sezione
        '''</summary>
        '''<remarks></remarks>
        Public Property Nome() As String
            Get
                Return Me.m_n
            End Get
            Set(ByVal value As String)
                Me.m_n = value
            End Set
        End Property

        '''<summary>
        '''Punto del piano di sezione
        '''</summary>
        '''<remarks></remarks>
        Public Property Punto() As G3dPunto
            Get
                Return Me.m_pp
            End Get
            Friend Set(ByVal value As G3dPunto)
                Me.m_pp = value
            End Set
        End Property

        '''<summary>
        '''Versore del piano di sezione
        '''</summary>
        '''<remarks></remarks>
        Public Property Versore() As G3dVettore
            Get
                Return Me.m_np
            End Get
            Friend Set(ByVal value As G3dVettore)
                Me.m_np = value : Me.m_np.Versore()
            End Set
        End Property

        '''<summary>
        '''Numero di traiettorie che raggiungono la sezione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property NumTr() As Integer
            Get
                ' This counts trajectories, not passages, so it can be smaller than the number of
                ' statistic samples.
                Return Me.m_ntr
            End Get
        End Property

        '''<summary>
        '''Massima energia cinetica alla sezione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property MaxEcin() As Double
            Get
                ' This includes the energies after each on-plane event, which never enter StatEtr.
                Return Me.m_emax
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la massima energia cinetica
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property IndMaxEcin() As Integer
            Get
                ' -1 when no trajectory reached the section.
                Return Me.m_itemax
            End Get
        End Property

        '''<summary>
        '''Minima energia cinetica alla sezione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property MinEcin() As Double
            Get
                Return Me.m_emin
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la minima energia cinetica
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property IndMinEcin() As Integer
            Get
                Return Me.m_itemin
            End Get
        End Property

        '''<summary>
        '''Massima velocità alla sezione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property MaxVtr() As Double
            Get
                Return Me.m_vmax
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la massima velocità
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property IndMaxVtr() As Integer
            Get
                Return Me.m_itvmax
            End Get
        End Property

        '''<summary>
        '''Minima velocità alla sezione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property MinVtr() As Double
            Get
                Return Me.m_vmin
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la minima velocità
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property IndMinVtr() As Integer
            Get
                Return Me.m_itvmin
            End Get
        End Property

        '''<summary>
        '''Altezza massima della traiettoria alla sezione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property MaxHpr() As Double
            Get
                ' Only heights strictly above the profile reach this value.
                Return Me.m_hmax
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la massima altezza
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property IndMaxHpr() As Integer
            Get
                Return Me.m_ithmax
            End Get
        End Property

        '''<summary>
        '''Altezza minima della traiettoria alla sezione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property MinHpr() As Double
            Get
                Return Me.m_hmin
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la minima altezza
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property IndMinHpr() As Integer
            Get
                Return Me.m_ithmin
            End Get
        End Property

        '''<summary>
        '''Statistica relativa al diametro dei massi all'arrivo
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatDiametroMasso() As StatIndici
            Get
                Return Me.m_dma_ind
            End Get
        End Property

        '''<summary>
        '''Diametro massimo per massi all'arrivo (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatDiametroMasso95() As Double
            Get
                Return Me.m_dma_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa alla massa dei massi all'arrivo
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatMassaMasso() As StatIndici
            Get
                Return Me.m_mma_ind
            End Get
        End Property

        '''<summary>
        '''Massa massima per massi all'arrivo (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatMassaMasso95() As Double
            Get
                Return Me.m_mma_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa all'altezza tra traiettoria e sezione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatHpr() As StatIndici
            Get
                Return Me.m_hpr_ind
            End Get
        End Property

        '''<summary>
        '''Altezza massima tra traiettoria e sezione (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatHpr95() As Double
            Get
                Return Me.m_hpr_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa alla velocità
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatVel() As StatIndici
            Get
                Return Me.m_vtr_ind
            End Get
        End Property

        '''<summary>
        '''Massima velocità (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatVel95() As Double
            Get
                Return Me.m_vtr_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa all'energia al passaggio dalla sezione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatEtr() As StatIndici
            Get
                Return Me.m_etr_ind
            End Get
        End Property

        '''<summary>
        '''Massima energia al passaggio dalla sezione (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property StatEtr95() As Double
            Get
                Return Me.m_etr_95
            End Get
        End Property

        '''<summary>
        '''Calcola i parametri relativi ad una sezione
        '''</summary>
        '''<remarks></remarks>
        Friend Sub Calcola(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo)
            ' Every result is reset, so a repeated Calcola starts from scratch. Index -1 marks
            ' that no trajectory has set the value yet, which lets the first value win in
            ' AggiornaDati whatever the 0.0 placeholder.
            Me.m_ntr = 0
            Me.m_emax = 0.0# : Me.m_itemax = -1
            Me.m_emin = 0.0# : Me.m_itemin = -1
            Me.m_vmax = 0.0# : Me.m_itvmax = -1
            Me.m_vmin = 0.0# : Me.m_itvmin = -1
            Me.m_hmax = 0.0# : Me.m_ithmax = -1
            Me.m_hmin = 0.0# : Me.m_ithmin = -1

            Dim ldiam As New List(Of Double)
            Dim lmass As New List(Of Double)
            Dim lhpr As New List(Of Double)
            Dim lvel As New List(Of Double)
            Dim letr As New List(Of Double)
            For itr As Integer = 0 To dtr.NumeroTraiettorie - 1
                If dtr.Traiettoria(itr) Is Nothing OrElse dtr.Traiettoria(itr).Disattiva Then Continue For
                Dim torn As Boolean = False
                ' Each step takes the segment from event ie to event ie + 1, hence the upper bound
                ' NumeroEventi - 2. A trajectory with fewer than two events adds no sample and is
                ' not counted.
                For ie As Integer = 0 To dtr.Traiettoria(itr).NumeroEventi - 2
                    Dim qip0 As G3dPunto
                    Call G3d.ProiettaPuntoSuPiano(dtr.Traiettoria(itr).Evento(ie).Punto, Me.m_pp, Me.m_np, qip0)
                    Dim qip1 As G3dPunto
                    Call G3d.ProiettaPuntoSuPiano(dtr.Traiettoria(itr).Evento(ie + 1).Punto, Me.m_pp, Me.m_np, qip1)
                    ' An event closer to the plane than Precisione counts as a passage at that
                    ' event, using the energies and speeds recorded before and after it. When this
                    ' branch is taken, event ie + 1 is not tested in this step.
                    If G3d.DistanzaPuntoPunto(qip0, dtr.Traiettoria(itr).Evento(ie).Punto) < opz.Precisione Then
                        torn = True
                        Dim e0 As Double = dtr.Traiettoria(itr).Evento(ie).EnergiaTr0
                        Dim e1 As Double = dtr.Traiettoria(itr).Evento(ie).EnergiaTr1
                        Dim vel0 As Double = dtr.Traiettoria(itr).Evento(ie).Velocita0.Modulo
                        Dim vel1 As Double = dtr.Traiettoria(itr).Evento(ie).Velocita1.Modulo
                        Dim qpr0 As G3dPunto = dtr.Traiettoria(itr).Evento(ie).Punto
                        ' Both the before and after values feed the extremes, but only the before
                        ' values go into the statistics lists. MaxEcin, MinEcin, MaxVtr and MinVtr
                        ' can therefore lie outside the range of the StatEtr and StatVel samples.
                        Call Me.AggiornaDati(dpr, itr, e0, vel0)
                        Call Me.AggiornaDati(dpr, itr, e1, vel1)
                        Dim hpr0 As Double = Me.AggiornaDati(dpr, itr, qpr0)
                        'aggiorna dati massa
                        ldiam.Add(dtr.Traiettoria(itr).Masso.Diametro)
                        lmass.Add(dtr.Traiettoria(itr).Masso.Massa)
                        ' Negative heights are left out of the height statistics, including the -1
                        ' returned when the point has no projection on the profile. A height of
                        ' exactly 0 is kept here, even though AggiornaDati does not let it set the
                        ' extremes.
                        If hpr0 >= 0 Then lhpr.Add(hpr0)
                        lvel.Add(vel0)
                        letr.Add(e0)
                    ElseIf G3d.DistanzaPuntoPunto(qip1, dtr.Traiettoria(itr).Evento(ie + 1).Punto) < opz.Precisione Then
                        torn = True
                        ' An interior event on the plane is recorded by the first branch in the next step.
                        If ie + 1 < dtr.Traiettoria(itr).NumeroEventi - 1 Then Continue For
                        Dim e0 As Double = dtr.Traiettoria(itr).Evento(ie + 1).EnergiaTr0
                        Dim e1 As Double = dtr.Traiettoria(itr).Evento(ie + 1).EnergiaTr1
                        Dim vel0 As Double = dtr.Traiettoria(itr).Evento(ie + 1).Velocita0.Modulo
                        Dim vel1 As Double = dtr.Traiettoria(itr).Evento(ie + 1).Velocita1.Modulo
                        Dim qpr0 As G3dPunto = dtr.Traiettoria(itr).Evento(ie + 1).Punto
                        Call Me.AggiornaDati(dpr, itr, e0, vel0)
                        Call Me.AggiornaDati(dpr, itr, e1, vel1)
                        Dim hpr0 As Double = Me.AggiornaDati(dpr, itr, qpr0)
                        'aggiorna dati massa
                        ldiam.Add(dtr.Traiettoria(itr).Masso.Diametro)
                        lmass.Add(dtr.Traiettoria(itr).Masso.Massa)
                        If hpr0 >= 0 Then lhpr.Add(hpr0)
                        lvel.Add(vel0)
                        letr.Add(e0)
                    Else
                        Dim vr0 As New G3dVettore(qip0, dtr.Traiettoria(itr).Evento(ie).Punto)
                        Dim vr1 As New G3dVettore(qip1, dtr.Traiettoria(itr).Evento(ie + 1).Punto)
                        ' Both offsets are built the same way, from the projection to the event. A
                        ' negative product therefore means the two events lie on opposite sides of
                        ' the plane and the segment between them crosses it. Example with the
                        ' plane z = 0 and its normal along z: events at z = 2 and z = -1 give
                        ' offsets of 2 and -1 along the normal, so the product is -2.
                        If ((vr0 * vr1) < 0) Then
                            torn = True
                            Dim i As Double = -1
                            Dim qip As G3dPunto
                            Dim vel As G3dVettore
                            If dtr.Traiettoria(itr).IstanteEvento(dpr, bar, Me.m_pp, Me.m_np, ie, i, qip, vel, opz) Then
                                ' Only a crossing for which IstanteEvento returns True with a
                                ' positive instant adds data. Since i starts at -1, a call that
                                ' leaves it unchanged adds nothing. The trajectory still counts
                                ' towards NumTr, because torn was already set at the sign test.
                                If i > 0.0# Then
                                    ' At a crossing there is a single velocity, so the energy is
                                    ' computed from it with EnergiaCineticaTraslazionale and
                                    ' enters the extremes once.
                                    Dim e0 As Double = dtr.Traiettoria(itr).Masso.EnergiaCineticaTraslazionale(vel)
                                    Call AggiornaDati(dpr, itr, e0, vel.Modulo)
                                    Dim hpr0 As Double = Me.AggiornaDati(dpr, itr, qip)
                                    'aggiorna dati massa
                                    ldiam.Add(dtr.Traiettoria(itr).Masso.Diametro)
                                    lmass.Add(dtr.Traiettoria(itr).Masso.Massa)
                                    If hpr0 >= 0 Then lhpr.Add(hpr0)
                                    lvel.Add(vel.Modulo)
                                    letr.Add(e0)
                                End If
                            End If
                        End If
                    End If
                Next
                ' NumTr counts trajectories, not passages. A trajectory that meets the plane
                ' several times counts once here but adds one sample per passage to the lists.
                If torn Then Me.m_ntr = Me.m_ntr + 1
            Next

            'calcola stat diametro dei massi
            Me.m_dma_ind = New StatIndici
            ' The statistic object is replaced, not updated, so nothing from a previous Calcola
            ' survives. The list is empty when no trajectory reached the section.
            Me.m_dma_ind.Calcola(ldiam, 0, ldiam.Count - 1)
            Dim mu_dma As Double = Me.m_dma_ind.IndiciPosizione.MediaAritmetica
            Dim sgm_dma As Double = Me.m_dma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            ' Z for 0.95 is the one-sided 95% quantile of the standard normal, about 1.645.
            ' Example: a mean diameter of 1.2 with a deviation of 0.4 gives 1.2 + 1.645 * 0.4 ≈
            ' 1.86. Each block below recomputes the same Z.
            Dim z_dma As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
            Me.m_dma_95 = mu_dma + z_dma * sgm_dma

            'calcola stat massa dei massi
            Me.m_mma_ind = New StatIndici
            Me.m_mma_ind.Calcola(lmass, 0, lmass.Count - 1)
            Dim mu_mma As Double = Me.m_mma_ind.IndiciPosizione.MediaAritmetica
            Dim sgm_mma As Double = Me.m_mma_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            Dim z_mma As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
            Me.m_mma_95 = mu_mma + z_mma * sgm_mma

            'calcola stat altezza della traiettoria alla sezione
            Me.m_hpr_ind = New StatIndici
            ' This list can hold fewer samples than the others, because negative heights were not
            ' added.
            Me.m_hpr_ind.Calcola(lhpr, 0, lhpr.Count - 1)
            Dim mu_hpr As Double = Me.m_hpr_ind.IndiciPosizione.MediaAritmetica
            Dim sgm_hpr As Double = Me.m_hpr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            Dim z_hpr As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
            Me.m_hpr_95 = mu_hpr + z_hpr * sgm_hpr

            'calcola stat velocità
            Me.m_vtr_ind = New StatIndici
            Me.m_vtr_ind.Calcola(lvel, 0, lvel.Count - 1)
            Dim mu_vtr As Double = Me.m_vtr_ind.IndiciPosizione.MediaAritmetica
            Dim sgm_vtr As Double = Me.m_vtr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            Dim z_vtr As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
            Me.m_vtr_95 = mu_vtr + z_vtr * sgm_vtr

            'calcola stat energia
            Me.m_etr_ind = New StatIndici
            Me.m_etr_ind.Calcola(letr, 0, letr.Count - 1)
            Dim mu_etr As Double = Me.m_etr_ind.IndiciPosizione.MediaAritmetica
            Dim sgm_etr As Double = Me.m_etr_ind.IndiciVariabilita.ScartoQuadraticoMedioN
            Dim z_etr As Double = StatDistribuzioneNormale.DistribuzioneCumulativaInversaStandard(0.95#)
            Me.m_etr_95 = mu_etr + z_etr * sgm_etr
        End Sub

        '''<summary>
        '''Aggiorna i dati statistici
        '''</summary>
        '''<remarks></remarks>
        Private Sub AggiornaDati(ByVal dpr As DatiProfilo, ByVal im As Integer, ByVal etr As Double, ByVal vtr As Double)
            'aggiorna i dati teorici
            If Me.m_itemax < 0 OrElse Me.m_emax < etr Then
                ' The index test lets the first value in whatever the stored placeholder. The
                ' comparisons are strict, so on a tie the earlier trajectory index is kept.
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

        '''<summary>
        '''Aggiorna i dati statistici
        '''</summary>
        '''<remarks></remarks>
        Private Function AggiornaDati(ByVal dpr As DatiProfilo, ByVal im As Integer, ByVal ptr As G3dPunto) As Double
            Dim qpr As G3dPunto = ptr
            ' The point is projected along the z axis onto the profile. A negative result from
            ' Proietta is treated as no projection, and -1 is returned instead of a height.
            If dpr.Proietta(ptr, G3dVettore.VersoreKz, qpr) >= 0 Then
                ' The height is the vertical difference from the profile point. A point below the
                ' profile gives a negative value, which is returned but never sets the extremes.
                Dim hpr As Double = ptr.z - qpr.z
                If hpr > 0.0# Then
                    If Me.m_ithmax < 0 OrElse Me.m_hmax < hpr Then
                        Me.m_ithmax = im
                        Me.m_hmax = hpr
                    End If
                    If Me.m_ithmin < 0 OrElse Me.m_hmin > hpr Then
                        Me.m_ithmin = im
                        Me.m_hmin = hpr
                    End If
                End If
                Return hpr
            Else
                Return -1.0#
            End If
        End Function

    End Class

    '''<summary>
    '''Dati sulle sezioni
    '''</summary>
    '''<remarks></remarks>
    Public NotInheritable Class DatiAnalisiSezioni

        Private m_sec() As DatiSezione


        '''<summary>
        '''Costruttore di default
        '''</summary>
        '''<remarks></remarks>
        Friend Sub New()
            ' Starts empty, so NumeroSezioni is 0 until Calcola runs.
            Me.m_sec = New DatiSezione() {}
        End Sub

        '''<summary>
        '''Costruttore
        '''</summary>
        '''<remarks></remarks>
        Friend Sub New(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo)
            Me.New()
            ' The Boolean returned by Calcola is not checked here.
            Me.Calcola(dtr, dpr, bar, opz, Err.PattumieraErrori)
        End Sub

        '''<summary>
        '''Sezione
        '''</summary>
        '''<remarks></remarks>
        Default Public ReadOnly Property Sezione(ByVal ind As Integer) As DatiSezione
            Get
                ' ind must be between 0 and NumeroSezioni - 1. Any other value makes the array
                ' access throw IndexOutOfRangeException.
                Return Me.m_sec(ind)
            End Get
        End Property

        '''<summary>
        '''Numero di sezioni
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property NumeroSezioni() As Integer
            Get
                Return Me.m_sec.Length
            End Get
        End Property

        '''<summary>
        '''Calcola le sezioni
        '''</summary>
        '''<remarks></remarks>
        Friend Function Calcola(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean
            'calcola il numero di sezioni
            Call Me.DisponiSezioni(dtr, dpr, opz)

            'calcola i dati
            Return Me.CalcolaDati(dtr, dpr, bar, opz, erras)
        End Function

        '''<summary>
        '''Disponi le sezioni
        '''</summary>
        '''<remarks></remarks>
        Private Function DisponiSezioni(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo, ByVal opz As OpzioniCalcolo) As Boolean
            'conta le sezioni
            Dim nmin As Integer = Math.Min(opz.CampionamentoPuntoPiani.Length, opz.CampionamentoVersorePiani.Length)
            nmin = Math.Min(nmin, opz.CampionamentoNome.Length)
            ' Previous sections are replaced, so CalcolaDati always works on sections freshly
            ' built from the options. With nmin at 0 the upper bound is -1 and the array is empty.
            Me.m_sec = New DatiSezione(nmin - 1) {}
            For i As Integer = 0 To nmin - 1
                Me.m_sec(i) = New DatiSezione(opz.CampionamentoNome(i), opz.CampionamentoPuntoPiani(i), opz.CampionamentoVersorePiani(i))
            Next

            'restituisce il successo
            Return True
        End Function

        '''<summary>
        '''Calcola i dati delle sezioni
        '''</summary>
        '''<remarks></remarks>
        Private Function CalcolaDati(ByVal dtr As DatiAnalisiTraiettorie, ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal opz As OpzioniCalcolo, ByVal erras As IErrAscoltatore) As Boolean
            'calcola in parallelo
            Dim period As New ContenitoreDati
            ' All actions share this one container and, through Sezioni, the same section array.
            period.Sezioni = Me
            period.Traiettorie = dtr
            period.Barriere = bar
            period.Profilo = dpr
            period.Opzioni = opz

            ' There is one action per section. With no sections the array is empty.
            Dim lac(0 To Me.m_sec.Length - 1) As Action
            ' par starts as Nothing, which the copy constructor accepts by copying nothing.
            Dim par As ContenitoreDati.ContenitoreSezione = Nothing
            For i As Integer = 0 To Me.m_sec.Length - 1
                ' A new container is created on every pass because AddressOf binds the action to
                ' that instance. Reusing one object would leave every action reading the last
                ' Indice.
                par = New ContenitoreDati.ContenitoreSezione(par)
                par.Dati = period
                par.Indice = i

                Dim ac As Action = AddressOf par.CalcolaSezione

                lac(i) = ac
            Next

            ' The Boolean from UtilPar.Esegui is what Calcola returns.
            Return UtilPar.Esegui(lac, period.Opzioni.CalcoloParallelo, period.Opzioni.TimeoutParallelo, erras)
        End Function

        '''<summary>
        '''Contenitore di variabili
        '''</summary>
        '''<remarks></remarks>
        Friend Class ContenitoreDati

            Public Barriere As IList(Of DatiBarriera)
            Public Profilo As DatiProfilo
            Public Traiettorie As DatiAnalisiTraiettorie
            Public Opzioni As OpzioniCalcolo

            Public Sezioni As DatiAnalisiSezioni

            Friend Class ContenitoreSezione

                Public Indice As Integer

                Public Dati As ContenitoreDati

                Sub New(ByVal other As ContenitoreSezione)
                    ' Only Indice is copied. Dati must be set before CalcolaSezione runs, as the
                    ' loop above does.
                    If other IsNot Nothing Then
                        Me.Indice = other.Indice
                    End If
                End Sub

                Public Sub CalcolaSezione()
                    ' Each action writes only the section at its own Indice, so parallel runs
                    ' never write the same DatiSezione. All actions share the same ContenitoreDati
                    ' inputs.
                    Me.Dati.Sezioni.m_sec(Me.Indice).Calcola(Me.Dati.Traiettorie, Me.Dati.Profilo, Me.Dati.Barriere, Me.Dati.Opzioni)
                End Sub

            End Class

        End Class

    End Class

    '''<summary>
    '''Dati sui triangoli delle barriere
    '''</summary>
    '''<remarks></remarks>
    Partial Public NotInheritable Class DatiTriangolo

        Private m_itr_tr() As Integer
        Private m_itr_co() As Integer
        Private m_itr_fe() As Integer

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
        ''' The collision group has no height extremes or height statistics, unlike the Tr group.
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

        '''<summary>
        '''Costruttore di default
        '''</summary>
        '''<remarks></remarks>
        Friend Sub New()
            ' The arrays start empty, so NumTr, NumCo and NumFe return 0 before any data is set.
            Me.m_itr_tr = New Integer() {}
            Me.m_itr_co = New Integer() {}
            Me.m_itr_fe = New Integer() {}

            ' Index -1 with value 0.0 marks an extreme that no trajectory has set.
            Me.m_tr_emax = 0.0# : Me.m_tr_itemax = -1
            Me.m_tr_emin = 0.0# : Me.m_tr_itemin = -1
            Me.m_tr_vmax = 0.0# : Me.m_tr_itvmax = -1
            Me.m_tr_vmin = 0.0# : Me.m_tr_itvmin = -1
            Me.m_tr_hmax = 0.0# : Me.m_tr_ithmax = -1
            Me.m_tr_hmin = 0.0# : Me.m_tr_ithmin = -1

            Me.m_tr_dma_ind = New StatIndici()
            Me.m_tr_dma_95 = 0.0#
            Me.m_tr_mma_ind = New StatIndici()
            Me.m_tr_mma_95 = 0.0#
            Me.m_tr_vel_ind = New StatIndici()
            Me.m_tr_vel_95 = 0.0#
            Me.m_tr_etr_ind = New StatIndici()
            Me.m_tr_etr_95 = 0.0#
            Me.m_tr_hpr_ind = New StatIndici()
            Me.m_tr_hpr_95 = 0.0#

            Me.m_co_emax = 0.0# : Me.m_co_itemax = -1
            Me.m_co_emin = 0.0# : Me.m_co_itemin = -1
            Me.m_co_vmax = 0.0# : Me.m_co_itvmax = -1
            Me.m_co_vmin = 0.0# : Me.m_co_itvmin = -1

            Me.m_co_dma_ind = New StatIndici()
            Me.m_co_dma_95 = 0.0#
            Me.m_co_mma_ind = New StatIndici()
            Me.m_co_mma_95 = 0.0#
            Me.m_co_vel_ind = New StatIndici()
            Me.m_co_vel_95 = 0.0#
            Me.m_co_etr_ind = New StatIndici()
            Me.m_co_etr_95 = 0.0#
        End Sub

        '''<summary>
        '''Numero di traiettorie che raggiungono la barriera
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property NumTr() As Integer
            Get
                Return Me.m_itr_tr.Length
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria che ha colpito la barriera
        '''</summary>
        '''<remarks></remarks>
        Default Public ReadOnly Property IndTr(ByVal ind As Integer) As Integer
            Get
                ' ind must be between 0 and NumTr - 1, or the array access throws.
                Return Me.m_itr_tr(ind)
            End Get
        End Property

        '''<summary>
        '''Numero di traiettorie che collidono
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property NumCo() As Integer
            Get
                Return Me.m_itr_co.Length
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria che collide
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property IndCo(ByVal ind As Integer) As Integer
            Get
                Return Me.m_itr_co(ind)
            End Get
        End Property

        '''<summary>
        '''Numero di traiettorie che fermano
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property NumFe() As Integer
            Get
                Return Me.m_itr_fe.Length
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria che ferma
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property IndFe(ByVal ind As Integer) As Integer
            Get
                Return Me.m_itr_fe(ind)
            End Get
        End Property

        '''<summary>
        '''Massima energia cinetica
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrMaxEcin() As Double
            Get
                Return Me.m_tr_emax
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la massima energia cinetica
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrIndMaxEcin() As Integer
            Get
                Return Me.m_tr_itemax
            End Get
        End Property

        '''<summary>
        '''Minima energia cinetica
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrMinEcin() As Double
            Get
                Return Me.m_tr_emin
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la minima energia cinetica
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrIndMinEcin() As Integer
            Get
                Return Me.m_tr_itemin
            End Get
        End Property

        '''<summary>
        '''Massima velocità sulla barriera
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrMaxVtr() As Double
            Get
                Return Me.m_tr_vmax
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la massima velocità
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrIndMaxVtr() As Integer
            Get
                Return Me.m_tr_itvmax
            End Get
        End Property

        '''<summary>
        '''Minima velocità sulla barriera
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrMinVtr() As Double
            Get
                Return Me.m_tr_vmin
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la minima velocità
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrIndMinVtr() As Integer
            Get
                Return Me.m_tr_itvmin
            End Get
        End Property

        '''<summary>
        '''Altezza massima della traiettoria sulla barriera
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrMaxHpr() As Double
            Get
                Return Me.m_tr_hmax
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la massima altezza
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrIndMaxHpr() As Integer
            Get
                Return Me.m_tr_ithmax
            End Get
        End Property

        '''<summary>
        '''Altezza minima della traiettoria sulla barriera
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrMinHpr() As Double
            Get
                Return Me.m_tr_hmin
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la minima altezza
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrIndMinHpr() As Integer
            Get
                Return Me.m_tr_ithmin
            End Get
        End Property

        '''<summary>
        '''Statistica relativa al diametro dei massi all'arrivo
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatDiametroMasso() As StatIndici
            Get
                Return Me.m_tr_dma_ind
            End Get
        End Property

        '''<summary>
        '''Diametro massimo per massi all'arrivo (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatDiametroMasso95() As Double
            Get
                Return Me.m_tr_dma_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa alla massa dei massi all'arrivo
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatMassaMasso() As StatIndici
            Get
                Return Me.m_tr_mma_ind
            End Get
        End Property

        '''<summary>
        '''Massa massima per massi all'arrivo (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatMassaMasso95() As Double
            Get
                Return Me.m_tr_mma_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa alla velocità
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatVel() As StatIndici
            Get
                Return Me.m_tr_vel_ind
            End Get
        End Property

        '''<summary>
        '''Massima velocità (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatVel95() As Double
            Get
                Return Me.m_tr_vel_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa all'energia sulla barriera
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatEtr() As StatIndici
            Get
                Return Me.m_tr_etr_ind
            End Get
        End Property

        '''<summary>
        '''Massima energia sulla barriera (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatEtr95() As Double
            Get
                Return Me.m_tr_etr_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa all'altezza tra traiettoria e barriera
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatHpr() As StatIndici
            Get
                Return Me.m_tr_hpr_ind
            End Get
        End Property

        '''<summary>
        '''Altezza massima tra traiettoria e barriera (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property TrStatHpr95() As Double
            Get
                Return Me.m_tr_hpr_95
            End Get
        End Property

        '''<summary>
        '''Massima energia cinetica di collisione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoMaxEcin() As Double
            Get
                Return Me.m_co_emax
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la massima energia cinetica
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoIndMaxEcin() As Integer
            Get
                Return Me.m_co_itemax
            End Get
        End Property

        '''<summary>
        '''Minima energia cinetica di collisione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoMinEcin() As Double
            Get
                Return Me.m_co_emin
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la minima energia cinetica
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoIndMinEcin() As Integer
            Get
                Return Me.m_co_itemin
            End Get
        End Property

        '''<summary>
        '''Massima velocità di collisione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoMaxVtr() As Double
            Get
                Return Me.m_co_vmax
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la massima velocità
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoIndMaxVtr() As Integer
            Get
                Return Me.m_co_itvmax
            End Get
        End Property

        '''<summary>
        '''Minima velocità di collisione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoMinVtr() As Double
            Get
                Return Me.m_co_vmin
            End Get
        End Property

        '''<summary>
        '''Indice della traiettoria con la minima velocità
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoIndMinVtr() As Integer
            Get
                Return Me.m_co_itvmin
            End Get
        End Property

        '''<summary>
        '''Statistica relativa al diametro dei massi all'arrivo
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoStatDiametroMasso() As StatIndici
            Get
                Return Me.m_co_dma_ind
            End Get
        End Property

        '''<summary>
        '''Diametro massimo per massi all'arrivo (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoStatDiametroMasso95() As Double
            Get
                Return Me.m_co_dma_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa alla massa dei massi all'arrivo
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoStatMassaMasso() As StatIndici
            Get
                Return Me.m_co_mma_ind
            End Get
        End Property

        '''<summary>
        '''Massa massima per massi all'arrivo (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoStatMassaMasso95() As Double
            Get
                Return Me.m_co_mma_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa alla velocità
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoStatVel() As StatIndici
            Get
                Return Me.m_co_vel_ind
            End Get
        End Property

        '''<summary>
        '''Massima velocità (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoStatVel95() As Double
            Get
                Return Me.m_co_vel_95
            End Get
        End Property

        '''<summary>
        '''Statistica relativa all'energia di collisione
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoStatEtr() As StatIndici
            Get
                Return Me.m_co_etr_ind
            End Get
        End Property

        '''<summary>
        '''Massima energia di collisione (semplice stima con Z distribuzione normale, media+95%*sqm)
        '''</summary>
        '''<remarks></remarks>
        Public ReadOnly Property CoStatEtr95() As Double
            Get
                Return Me.m_co_etr_95
            End Get
        End Property

    End Class

End Class
