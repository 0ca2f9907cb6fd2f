' Simulates a falling block in 3D as a chain of events. DatiTraiettoria.Calcola starts from a
' point and a velocity. On each pass it has the departure state of the newest event filled in and
' asks whether motion stops; otherwise it finds where the current flight or slide next meets the
' slope, a barrier or the profile limits, and appends a DatiEvento. Each event keeps the state on
' arrival (Velocita0, EnergiaTr0) and on departure (Velocita1, EnergiaTr1, Moto1), so the stretch
' up to the next event is rebuilt from the earlier one by Posizione, PosizioneEvento and
' IstanteEvento. DatiAnalisiGeometria precomputes per-triangle vectors and per-barrier triangle
' lists, optionally in parallel.
Imports System.Math

Partial Public NotInheritable Class GeoCadutaMassi3D
    ''' <summary>
    ''' One point of a trajectory. Values ending in 0 describe arrival at the event and those ending
    ''' in 1 the motion that leaves it, so the segment up to the next event is rebuilt from Punto,
    ''' Velocita1 and Moto1.
    ''' </summary>
    Public NotInheritable Class DatiEvento
        Friend Sub New()
            Me.New(0, G3dPunto.Zero, G3dVettore.Zero, 0)
        End Sub
        ''' <summary>
        ''' Only time, point, arrival velocity and arrival energy are set from arguments. The
        ''' departure side starts empty (zero velocity, TipoMoto.Nullo, energy 0) and both indices
        ''' start at -1. Rt and Rn start at 1 and delta and Sr at 0 until the later computation
        ''' fills them.
        ''' </summary>
        Friend Sub New(ByVal t As Double, ByVal p0 As G3dPunto, ByVal v0 As G3dVettore, ByVal ec0 As Double)
            m_t = t
            m_p = p0
            m_v0 = v0
            m_v1 = G3dVettore.Zero
            m_te = TipoEvento.Nulla
            m_iea = -1
            m_ieb = -1
            m_fe = 0
            m_tm = TipoMoto.Nullo
            m_ec0 = ec0
            m_ec1 = 0
            m_pc_delta = 0
            m_pc_Rt = 1
            m_pc_Rn = 1
            m_pc_Sr = 0
        End Sub
        ''' <summary>
        ''' Absolute time along the trajectory; Calcola puts the first event at 0 and adds each new
        ''' step to the previous event's time.
        ''' </summary>
        Public Property Tempo() As Double
            Get
                Return m_t
            End Get
            Friend Set(ByVal value As Double)
                m_t = value
            End Set
        End Property
        Public Property Punto() As G3dPunto
            Get
                Return m_p
            End Get
            Friend Set(ByVal value As G3dPunto)
                m_p = value
            End Set
        End Property
        Public Property Velocita0() As G3dVettore
            Get
                Return m_v0
            End Get
            Friend Set(ByVal value As G3dVettore)
                m_v0 = value
            End Set
        End Property
        Public Property Velocita1() As G3dVettore
            Get
                Return m_v1
            End Get
            Friend Set(ByVal value As G3dVettore)
                m_v1 = value
            End Set
        End Property
        Public Property Tipo() As TipoEvento
            Get
                Return m_te
            End Get
            Friend Set(ByVal value As TipoEvento)
                m_te = value
            End Set
        End Property
        ''' <summary>
        ''' Index of the hit element: a profile triangle for Profilo events, or a barrier for
        ''' Barriera events, with IndiceB then holding the barrier triangle; -1 when unused.
        ''' </summary>
        Public Property IndiceA() As Integer
            Get
                Return m_iea
            End Get
            Friend Set(ByVal value As Integer)
                m_iea = value
            End Set
        End Property
        Public Property IndiceB() As Integer
            Get
                Return m_ieb
            End Get
            Friend Set(ByVal value As Integer)
                m_ieb = value
            End Set
        End Property
        ''' <summary>
        ''' Both accessors are Friend. The value is a signed face indicator of the contact triangle,
        ''' and Calcola tests its sign when a slide passes to a neighbouring triangle.
        ''' </summary>
        Friend Property Faccia() As Integer
            Get
                Return m_fe
            End Get
            Set(ByVal value As Integer)
                m_fe = value
            End Set
        End Property
        Public Property Moto1() As TipoMoto
            Get
                Return m_tm
            End Get
            Friend Set(ByVal value As TipoMoto)
                m_tm = value
            End Set
        End Property
        ''' <summary>
        ''' Set by Calcola from Velocita0 through the block data each time an event is created.
        ''' </summary>
        Public Property EnergiaTr0() As Double
            Get
                Return m_ec0
            End Get
            Friend Set(ByVal value As Double)
                m_ec0 = value
            End Set
        End Property
        Public Property EnergiaTr1() As Double
            Get
                Return m_ec1
            End Get
            Friend Set(ByVal value As Double)
                m_ec1 = value
            End Set
        End Property
        Public Property ParamDelta1() As Double
            Get
                Return m_pc_delta
            End Get
            Friend Set(ByVal value As Double)
                m_pc_delta = value
            End Set
        End Property
        Public Property ParamRt() As Double
            Get
                Return m_pc_Rt
            End Get
            Friend Set(ByVal value As Double)
                m_pc_Rt = value
            End Set
        End Property
        Public Property ParamRn() As Double
            Get
                Return m_pc_Rn
            End Get
            Friend Set(ByVal value As Double)
                m_pc_Rn = value
            End Set
        End Property
        Public Property ParamSr() As Double
            Get
                Return m_pc_Sr
            End Get
            Friend Set(ByVal value As Double)
                m_pc_Sr = value
            End Set
        End Property

        Private m_t As Double
        Private m_p As G3dPunto
        Private m_v0 As G3dVettore
        Private m_v1 As G3dVettore
        Private m_te As TipoEvento
        Private m_iea As Integer
        Private m_ieb As Integer
        Private m_fe As Integer
        Private m_tm As TipoMoto
        Private m_ec0 As Double
        Private m_ec1 As Double
        Private m_pc_delta As Double
        Private m_pc_Rt As Double
        Private m_pc_Rn As Double
        Private m_pc_Sr As Double
    End Class

    ''' <summary>
    ''' Holds the block data, the ordered list of events of one trajectory and the reason the
    ''' computation stopped; only Calcola and AggiungiEventoErrore add to the list.
    ''' </summary>
    Public NotInheritable Class DatiTraiettoria
        Friend Sub New()
            Me.New(New DatiMasso)
        End Sub
        Friend Sub New(ByVal dm As DatiMasso)
            m_dm = dm
            m_e = New List(Of DatiEvento)
            m_ta = TipoArresto.Nullo
            m_da = False
        End Sub
        Public ReadOnly Property Masso() As DatiMasso
            Get
                Return m_dm
            End Get
        End Property
        ''' <summary>
        ''' Events are indexed from 0 in the order they were appended; index 0 is the starting
        ''' state.
        ''' </summary>
        Default Public ReadOnly Property Evento(ByVal ind As Integer) As DatiEvento
            Get
                Return m_e(ind)
            End Get
        End Property
        Public ReadOnly Property NumeroEventi() As Integer
            Get
                Return m_e.Count
            End Get
        End Property
        Public ReadOnly Property Arresto() As TipoArresto
            Get
                Return m_ta
            End Get
        End Property
        Public Property Disattiva() As Boolean
            Get
                Return m_da
            End Get
            Set(ByVal value As Boolean)
                m_da = value
            End Set
        End Property

        Friend Sub Calcola(ByVal p0 As G3dPunto, ByVal v0 As G3dVettore, _
                           ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), _
                           ByVal dpr As DatiProfilo, _
                           ByVal bar As IList(Of DatiBarriera), _
                           ByVal dg As DatiAnalisiGeometria, _
                           ByVal opz As OpzioniCalcolo)

            Dim ede, edi As DatiEvento
            Dim ct_pri, ct_barr, ct_limt As Boolean
            Dim t_pri, t_barr, t_limt As Double
            Dim prj_pri, prj_barr, prj_limt As G3dPunto
            Dim nor_pri, vel_barr, vel_limt As G3dVettore
            Dim ieb_pri, ieb_barr, ieb_limt As Integer
            Dim fac_barr As Integer

            ' Results of an earlier run are discarded, so the same object can be recomputed with
            ' new inputs.
            m_e.Clear()
            m_ta = TipoArresto.Nullo

            ' A non-positive limit stops at once and leaves the event list empty, so Posizione
            ' then returns False for any time.
            If opz.MaxEventi <= 0 Then
                m_ta = TipoArresto.EventiMax
                Exit Sub
            End If
            If opz.MaxTempo <= 0 Then
                m_ta = TipoArresto.TempoMax
                Exit Sub
            End If

            ' The profile bounding rectangle is computed once and reused for every limit check in
            ' the loop.
            Dim dlmt As G3dRett = dpr.Limiti()

            ' The starting event has no contact and only its arrival side; the first
            ' CalcolaDatiDiUscita call in the loop fills its departure side.
            ede = New DatiEvento(0, p0, v0, 0)
            ede.Tipo = TipoEvento.Nulla
            ede.IndiceA = -1
            ede.IndiceB = -1
            ede.Faccia = 0
            ede.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(ede.Velocita0)

            m_e.Add(ede)

            Do

                ' Each pass first completes the departure data of the last event and then decides
                ' whether to stop. A new event is appended only when motion goes on, so the last
                ' list entry is always the one being processed.
                CalcolaDatiDiUscita(m_dm, m_e, ter, dpr, bar, dg, opz)

                m_ta = CalcolaSeFerma(m_e, dpr, bar, dg, opz)
                If m_ta <> TipoArresto.Nullo Then
                    ' The final event keeps its position but has no further motion, so
                    ' PosizioneEvento returns False for it.
                    m_e(m_e.Count - 1).Moto1 = TipoMoto.Nullo
                    Exit Do
                Else

                    ede = m_e(m_e.Count - 1)

                    If ede.Moto1 = TipoMoto.Volo Then

                        ' All three candidate contacts are computed from the same departure state;
                        ' each routine reports through its Boolean whether a contact exists and
                        ' gives the elapsed time in its t_ argument.
                        t_pri = 0
                        ieb_pri = -1
                        ct_pri = CalcolaIntersezioneConVersante(ede, dpr, t_pri, ieb_pri, prj_pri, nor_pri, opz)
                        t_barr = 0
                        ieb_barr = -1
                        fac_barr = -1
                        ct_barr = CalcolaIntersezioneConBarriere(ede, bar, t_barr, ieb_barr, fac_barr, prj_barr, vel_barr, opz)
                        t_limt = 0
                        ieb_limt = -1
                        ct_limt = CalcolaIntersezioneConLimiti(ede, dlmt, t_limt, ieb_limt, prj_limt, vel_limt, opz)

                        ' Slope and barrier compete by time and a tie goes to the barrier, e.g.
                        ' t_pri = 0.42 and t_barr = 0.42 keeps the barrier. The limits are not
                        ' compared by time: they are used only when neither the slope nor a
                        ' barrier is hit.
                        If ct_pri Then
                            If ct_barr Then
                                If t_barr <= t_pri Then
                                    ct_pri = False
                                Else
                                    ct_barr = False
                                End If
                            End If
                        End If

                        If ct_pri Then

                            ' The new event's arrival velocity is the vector returned in nor_pri,
                            ' and its face sign comes from how that vector meets triangle ieb_pri.
                            edi = New DatiEvento(ede.Tempo + t_pri, prj_pri, nor_pri, 0)
                            edi.Tipo = TipoEvento.Profilo
                            edi.IndiceA = ieb_pri
                            edi.Faccia = dpr.FacciaTriangolo(edi.IndiceA, edi.Velocita0, opz.Precisione)
                            edi.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(edi.Velocita0)

                            m_e.Add(edi)

                        ElseIf ct_barr Then

                            edi = New DatiEvento(ede.Tempo + t_barr, prj_barr, vel_barr, 0)
                            edi.Tipo = TipoEvento.Barriera
                            edi.IndiceA = ieb_barr
                            edi.IndiceB = fac_barr
                            ' For a barrier hit IndiceB holds the barrier triangle, and the face
                            ' sign is taken from that triangle of the chosen barrier.
                            edi.Faccia = bar(edi.IndiceA).FacciaTriangolo(edi.IndiceB, edi.Velocita0, opz.Precisione)
                            edi.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(edi.Velocita0)

                            m_e.Add(edi)

                        ElseIf ct_limt Then

                            edi = New DatiEvento(ede.Tempo + t_limt, prj_limt, vel_limt, 0)
                            edi.Tipo = TipoEvento.Limiti
                            edi.IndiceA = ieb_limt
                            edi.Faccia = 0
                            edi.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(edi.Velocita0)

                            m_e.Add(edi)

                        Else

                            ' Flight with no contact of any kind is a failure: a terminal
                            ' zero-velocity event is appended and the loop ends with Errore.
                            AggiungiEventoErrore()
                            m_ta = TipoArresto.Errore
                            Exit Do

                        End If

                    ElseIf ede.Moto1 = TipoMoto.Scivolamento Then

                        ' Calcola follows slides only on the slope; a slide that starts from any
                        ' other event type ends the computation with an error.
                        If ede.Tipo = TipoEvento.Profilo Then

                            Dim res As Integer
                            Dim t_scv As Double
                            Dim prj_scv As G3dPunto
                            Dim nor_scv As G3dVettore
                            Dim fac_scv As Integer

                            t_scv = 0
                            fac_scv = 0
                            ' The integer result picks the next event. Negative values encode a
                            ' barrier as -(index + 1); 1 or 2 stay on the same slope triangle; 3
                            ' means the slide left the triangle; anything else is an error.
                            res = CalcolaScorrimentoSuVersante(ede, dpr, bar, dg, fac_scv, t_scv, prj_scv, nor_scv, opz)

                            If res < 0 Then

                                edi = New DatiEvento(ede.Tempo + t_scv, prj_scv, nor_scv, 0)
                                edi.Tipo = TipoEvento.Barriera
                                ' Decodes the barrier index: res = -1 gives barrier 0 and res = -3
                                ' gives barrier 2.
                                edi.IndiceA = -res - 1
                                edi.IndiceB = fac_scv
                                edi.Faccia = bar(edi.IndiceA).FacciaTriangolo(edi.IndiceB, edi.Velocita0, opz.Precisione)
                                edi.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(edi.Velocita0)

                                m_e.Add(edi)

                            ElseIf res = 1 OrElse res = 2 Then

                                edi = New DatiEvento(ede.Tempo + t_scv, prj_scv, nor_scv, 0)
                                edi.Tipo = TipoEvento.Profilo
                                ' Contact data are copied from the current event because the slide
                                ' is still on the same triangle.
                                edi.IndiceA = ede.IndiceA
                                edi.IndiceB = ede.IndiceB
                                edi.Faccia = ede.Faccia
                                edi.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(edi.Velocita0)

                                m_e.Add(edi)

                            ElseIf res = 3 Then

                                edi = New DatiEvento(ede.Tempo + t_scv, prj_scv, nor_scv, 0)
                                ' A negative neighbour index means the slide ran off the profile;
                                ' this is recorded as a Limiti event with no indices.
                                If fac_scv < 0 Then
                                    edi.Tipo = TipoEvento.Limiti
                                    edi.IndiceA = -1
                                    edi.IndiceB = -1
                                    edi.Faccia = 0
                                Else
                                    Dim v As G2dVettore
                                    ' The velocity is taken into the neighbour triangle's local 2D
                                    ' frame. With Faccia > 0 the neighbour is kept when v.v <
                                    ' Precisione; with Faccia < 0 only when v.v < -Precisione. So
                                    ' v.v = 0 keeps a positive face on the triangle but not a
                                    ' negative one, which instead gets a Nulla event with no
                                    ' contact.
                                    v = dpr.Locale(fac_scv, nor_scv)
                                    If (ede.Faccia > 0 AndAlso v.v < opz.Precisione) OrElse (ede.Faccia < 0 AndAlso v.v < -opz.Precisione) Then
                                        edi.Tipo = TipoEvento.Profilo
                                        edi.IndiceA = fac_scv
                                        edi.IndiceB = 0
                                        edi.Faccia = ede.Faccia
                                    Else
                                        edi.Tipo = TipoEvento.Nulla
                                        edi.IndiceA = -1
                                        edi.IndiceB = -1
                                        edi.Faccia = 0
                                    End If
                                End If
                                edi.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(edi.Velocita0)

                                m_e.Add(edi)

                            Else

                                AggiungiEventoErrore()
                                m_ta = TipoArresto.Errore
                                Exit Do

                            End If
                        Else

                            AggiungiEventoErrore()
                            m_ta = TipoArresto.Errore
                            Exit Do

                        End If

                    End If

                End If

            Loop

        End Sub
        ''' <summary>
        ''' Shorthand that searches the whole event list, starting from index 0.
        ''' </summary>
        Friend Function Posizione(ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal t As Double, _
                                  ByRef pt As G3dPunto, ByRef vt As G3dVettore, ByRef et As Double, ByRef iet As Integer, ByVal opz As OpzioniCalcolo) As Boolean
            Dim ie0 As Integer = 0
            Return Posizione(dpr, bar, ie0, t, pt, vt, et, iet, opz)
        End Function

        ''' <summary>
        ''' Fills pt, vt and et for absolute time t and puts in iet the event whose segment holds t,
        ''' or -1. Outside the recorded span, or exactly at its first or last instant, it reports
        ''' the boundary event and returns False. Inside the span it returns whatever
        ''' PosizioneEvento returns.
        ''' </summary>
        Friend Function Posizione(ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByRef ie0 As Integer, ByVal t As Double, _
                                  ByRef pt As G3dPunto, ByRef vt As G3dVettore, ByRef et As Double, ByRef iet As Integer, ByVal opz As OpzioniCalcolo) As Boolean
            Dim te As Double

            pt = G3dPunto.Zero
            vt = G3dVettore.Zero
            et = 0
            iet = -1

            If m_e.Count <= 0 Then
                Return False
            End If

            ' At exactly the first event's time the departure side is given with iet = 0; before
            ' it, the arrival side is given with iet = -1.
            If t <= m_e(0).Tempo Then
                pt = m_e(0).Punto
                If t < m_e(0).Tempo Then
                    vt = m_e(0).Velocita0
                    et = m_e(0).EnergiaTr0
                    iet = -1
                Else
                    vt = m_e(0).Velocita1
                    et = m_e(0).EnergiaTr1
                    iet = 0
                End If
                Return False
            End If

            ' After the end the last departure values are given with iet = -1; at exactly the end,
            ' the arrival values are given with iet pointing at the last event.
            If t >= m_e(m_e.Count - 1).Tempo Then
                pt = m_e(m_e.Count - 1).Punto
                If t > m_e(m_e.Count - 1).Tempo Then
                    vt = m_e(m_e.Count - 1).Velocita1
                    et = m_e(m_e.Count - 1).EnergiaTr1
                    iet = -1
                Else
                    vt = m_e(m_e.Count - 1).Velocita0
                    et = m_e(m_e.Count - 1).EnergiaTr0
                    iet = m_e.Count - 1
                End If
                Return False
            End If

            iet = -1
            ' Linear scan starting at ie0, so callers can skip earlier segments. A time equal to
            ' an event's time lands in the earlier segment: events at 0, 1.5 and 3 with t = 1.5
            ' give iet = 0 and te = 1.5. If ie0 lies past the segment that holds t, nothing is
            ' found and False is returned.
            For i As Integer = ie0 To m_e.Count - 2
                If t >= m_e(i).Tempo AndAlso t <= m_e(i + 1).Tempo Then
                    iet = i
                    Exit For
                End If
            Next

            If iet < 0 Then
                Return False
            End If

            ' PosizioneEvento works in time relative to the start of the segment.
            te = t - m_e(iet).Tempo
            Return PosizioneEvento(dpr, bar, iet, te, pt, vt, et, opz)
        End Function
        ''' <summary>
        ''' Evaluates the motion leaving event ie after local time t, from its Punto and Velocita1
        ''' with the gravity vector from the options, and recomputes the energy from the resulting
        ''' velocity.
        ''' </summary>
        Friend Function PosizioneEvento(ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), ByVal ie As Integer, ByVal t As Double, _
                                  ByRef pt As G3dPunto, ByRef vt As G3dVettore, ByRef et As Double, ByVal opz As OpzioniCalcolo) As Boolean
            Dim v As Double

            pt = G3dPunto.Zero
            vt = G3dVettore.Zero
            et = 0

            ' t is clamped to the segment: a segment from 2.0 to 2.5 asked at t = 0.8 is evaluated
            ' at 0.5, a negative t at 0, and the last event always at 0.
            If t < 0 Then
                t = 0
            Else
                If ie < m_e.Count - 1 Then
                    v = m_e(ie + 1).Tempo - m_e(ie).Tempo
                    If t > v Then
                        t = v
                    End If
                Else
                    t = 0
                End If
            End If

            ' For a slide the triangle vector comes from the contact triangle of the profile or of
            ' the barrier. On a barrier of type Anelastica the block is held at the event point
            ' with its departure velocity and energy, whatever t is.
            If m_e(ie).Moto1 = TipoMoto.Scivolamento Then

                Dim vrs As G3dVettore
                If m_e(ie).Tipo = TipoEvento.Profilo Then
                    vrs = dpr.VersoreTriangolo(m_e(ie).IndiceA)
                ElseIf m_e(ie).Tipo = TipoEvento.Barriera Then
                    If bar(m_e(ie).IndiceA).Tipologia.Tipo = TipoBarriera.Anelastica Then
                        pt = m_e(ie).Punto
                        vt = m_e(ie).Velocita1
                        et = m_e(ie).EnergiaTr1
                        Return True
                    Else
                        vrs = bar(m_e(ie).IndiceA).VersoreTriangolo(m_e(ie).IndiceB)
                    End If
                Else
                    ' A slide whose event is neither Profilo nor Barriera has no triangle to
                    ' follow, so no position is produced.
                    Return False
                End If

                Fis.MotoScorrimento(m_e(ie).Punto, m_e(ie).Velocita1, opz.VettoreGn, vrs, m_e(ie).ParamDelta1, t, pt, vt, opz.Precisione)

                et = m_dm.EnergiaCineticaTraslazionale(vt)

                Return True

            ElseIf m_e(ie).Moto1 = TipoMoto.Volo Then
                Fis.MotoUniAccelerato(m_e(ie).Punto, m_e(ie).Velocita1, opz.VettoreGn, t, pt, vt)

                et = m_dm.EnergiaCineticaTraslazionale(vt)

                Return True
            End If
            ' Events with no motion, such as the final one, give no position.
            Return False
        End Function
        ''' <summary>
        ''' Finds the earliest positive time after event ie at which its departure flight or slide
        ''' meets the plane through ps with normal ns, and the point and velocity there. Returns
        ''' False when there is none, leaving ppi and vpi at the event's departure state.
        ''' </summary>
        Friend Function IstanteEvento(ByVal dpr As DatiProfilo, ByVal bar As IList(Of DatiBarriera), _
                                      ByVal ps As G3dPunto, ByVal ns As G3dVettore, ByVal ie As Integer, _
                                      ByRef tpi As Double, ByRef ppi As G3dPunto, ByRef vpi As G3dVettore, ByVal opz As OpzioniCalcolo) As Boolean

            Dim p0 As G3dPunto
            Dim v0 As G3dVettore
            Dim gr As G3dVettore
            Dim dl0, dl1 As Double
            Dim ts1 As Integer

            p0 = m_e(ie).Punto
            v0 = m_e(ie).Velocita1
            gr = opz.VettoreGn

            tpi = 0
            ppi = p0
            vpi = v0

            dl0 = 0
            dl1 = 0
            ts1 = -1

            If m_e(ie).Moto1 = TipoMoto.Volo Then
                ' The solver returns in ts1 how many roots it found, with the roots in dl0 and
                ' dl1. The smallest non-negative root is used: roots -0.2 and 0.8 give 0.8, roots
                ' 0.3 and 0.8 give 0.3.
                ts1 = Fis.MotoUniAcceleratoIntersecaPiano(p0, v0, gr, ps, ns, dl0, dl1, opz.Precisione)
                If ts1 = 1 AndAlso dl0 >= 0 Then
                    tpi = dl0
                ElseIf ts1 = 2 Then
                    If dl0 >= 0 AndAlso dl1 >= 0 Then
                        tpi = Min(dl0, dl1)
                    ElseIf dl0 >= 0 Then
                        tpi = dl0
                    ElseIf dl1 >= 0 Then
                        tpi = dl1
                    End If
                End If
                ' A time of zero, including a root at exactly 0, counts as no crossing, and the
                ' state is not advanced.
                If tpi > 0 Then
                    Fis.MotoUniAccelerato(p0, v0, gr, tpi, ppi, vpi)
                End If
            ElseIf m_e(ie).Moto1 = TipoMoto.Scivolamento Then
                Dim p_a, p_b, p_c As G3dPunto
                Dim fp As Double
                ' A slide uses the vertices of its contact triangle from the profile or from the
                ' barrier; for any other event type ts1 stays -1 and the result is False.
                If m_e(ie).Tipo = TipoEvento.Profilo Then
                    dpr.DatiTriangolo(m_e(ie).IndiceA, p_a, p_b, p_c)
                    fp = m_e(ie).ParamDelta1
                    ts1 = Fis.MotoScorrimentoIntersecaPiano(p0, v0, gr, p_a, p_b, p_c, ps, ns, fp, dl0, dl1, opz.Precisione)
                ElseIf m_e(ie).Tipo = TipoEvento.Barriera Then
                    bar(m_e(ie).IndiceA).DatiTriangolo(m_e(ie).IndiceB, p_a, p_b, p_c)
                    fp = m_e(ie).ParamDelta1
                    ts1 = Fis.MotoScorrimentoIntersecaPiano(p0, v0, gr, p_a, p_b, p_c, ps, ns, fp, dl0, dl1, opz.Precisione)
                End If
                If ts1 = 1 AndAlso dl0 >= 0 Then
                    tpi = dl0
                ElseIf ts1 = 2 Then
                    If dl0 >= 0 AndAlso dl1 >= 0 Then
                        tpi = Min(dl0, dl1)
                    ElseIf dl0 >= 0 Then
                        tpi = dl0
                    ElseIf dl1 >= 0 Then
                        tpi = dl1
                    End If
                End If
                If tpi > 0 Then
                    ' The triangle vector passed here is the cross product AB × AC of the same
                    ' vertices given to the crossing solver.
                    Fis.MotoScorrimento(p0, v0, gr, New G3dVettore(p_a, p_b).ProdVett(New G3dVettore(p_a, p_c)), fp, tpi, ppi, vpi, opz.Precisione)
                End If
            End If

            If tpi <= 0 Then
                Return False
            End If

            Return True
        End Function
        ''' <summary>
        ''' Duration of segment ie; it reads event ie + 1, so ie must be below the index of the last
        ''' event.
        ''' </summary>
        Friend Function TempoEvento(ByVal ie As Integer) As Double
            Return m_e(ie + 1).Tempo - m_e(ie).Tempo
        End Function
        ''' <summary>
        ''' Total span from the first to the last event; 0 when there are fewer than two events.
        ''' </summary>
        Friend Function Tempo() As Double
            If m_e.Count < 2 Then
                Return 0
            Else
                Return m_e(m_e.Count - 1).Tempo - m_e(0).Tempo
            End If
        End Function
        ''' <summary>
        ''' Closes a failed trajectory with an event at the last event's time and place. Its arrival
        ''' velocity is the last departure velocity, and its departure velocity is zero with no
        ''' motion. It needs at least one event in the list, which Calcola always has by then.
        ''' </summary>
        Private Sub AggiungiEventoErrore()
            Dim ult As DatiEvento
            Dim ede As DatiEvento
            ult = m_e(m_e.Count - 1)
            ede = New DatiEvento(ult.Tempo, ult.Punto, ult.Velocita1, 0)
            ede.Tipo = TipoEvento.Nulla
            ede.IndiceA = -1
            ede.IndiceB = -1
            ede.Faccia = 0
            ede.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(ede.Velocita0)
            ede.Velocita1 = G3dVettore.Zero
            ede.EnergiaTr1 = m_dm.EnergiaCineticaTraslazionale(ede.Velocita1)
            ede.Moto1 = TipoMoto.Nullo
            m_e.Add(ede)
        End Sub

        Private m_dm As DatiMasso
        Private m_e As List(Of DatiEvento)
        Private m_ta As TipoArresto
        Private m_da As Boolean
    End Class

    Partial Public NotInheritable Class DatiProgressive2D
        ''' <summary>
        ''' Starts with empty arrays, so both counts read 0 until data are computed.
        ''' </summary>
        Friend Sub New()
            m_p0 = {}
            m_vt = {}
        End Sub

        Friend Sub New(ByVal dtr As DatiTraiettoria, ByVal opz As OpzioniCalcolo)
            Me.New()
            Calcola(dtr, opz)
        End Sub

        Default Public ReadOnly Property Punto(ByVal ind As Integer) As G2dPunto
            Get
                Return m_p0(ind)
            End Get
        End Property
        Public ReadOnly Property NumeroPunti() As Integer
            Get
                Return m_p0.Length
            End Get
        End Property
        Public ReadOnly Property Direzione(ByVal ind As Integer) As G3dVettore
            Get
                Return m_vt(ind)
            End Get
        End Property
        Public ReadOnly Property NumeroTratti() As Integer
            Get
                Return m_vt.Length
            End Get
        End Property

        ''' <summary>
        ''' Points and direction vectors live in separate arrays whose lengths are read
        ''' independently.
        ''' </summary>
        Private m_p0() As G2dPunto
        Private m_vt() As G3dVettore
    End Class

    ''' <summary>
    ''' Geometry shared by the trajectories of one analysis: triangle counts per terrain, one vector
    ''' per profile triangle, and for each barrier the profile triangles returned by
    ''' IntersecaVersanteBarriera.
    ''' </summary>
    Public NotInheritable Class DatiAnalisiGeometria
        Friend Sub New()
            m_ntpt = {}
            m_vntv = {}
            m_btpi = {}
        End Sub
        Friend Sub New(ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), _
                       ByVal bar As IList(Of DatiBarriera), _
                       ByVal pud As IList(Of DatiPuntoDisgaggio), _
                       ByVal dpr As DatiProfilo, _
                       ByVal opz As OpzioniCalcolo)
            Me.New()
            ' The Boolean result of Calcola is not kept here; errors go to the listener argument.
            Calcola(ter, bar, pud, dpr, opz, Err.PattumieraErrori)
        End Sub
        Default Friend ReadOnly Property NumTriVersanteTerreno(ByVal iter As Integer) As Integer
            Get
                Return m_ntpt(iter)
            End Get
        End Property
        Friend Function VersoreTriangolo(ByVal itri As Integer) As G3dVettore
            Return m_vntv(itri)
        End Function
        Friend ReadOnly Property NumTriVersanteBarriera(ByVal ibar As Integer) As Integer
            Get
                Return m_btpi(ibar).Length
            End Get
        End Property
        Friend ReadOnly Property TriVersanteBarriera(ByVal ibar As Integer, ByVal itri As Integer) As Integer
            Get
                Return m_btpi(ibar)(itri)
            End Get
        End Property
        Friend Function Calcola(ByVal ter As IList(Of GeoCadutaMassi2D.DatiTerreno), _
                              ByVal bar As IList(Of DatiBarriera), _
                              ByVal pud As IList(Of DatiPuntoDisgaggio), _
                              ByVal dpr As DatiProfilo, _
                              ByVal opz As OpzioniCalcolo, _
                              ByVal erras As IErrAscoltatore) As Boolean

            Dim rs1, rs2 As Boolean

            ' Each profile triangle adds one to its terrain's counter, so dpr.Terreno must return
            ' indices from 0 to ter.Count - 1. For example, triangles on terrains 0, 0 and 2 with
            ' three terrains give counts 2, 0, 1.
            ReDim m_ntpt(ter.Count - 1)
            Array.Clear(m_ntpt, 0, m_ntpt.Length - 1)
            For i As Integer = 0 To dpr.NumTriangoli - 1
                m_ntpt(dpr.Terreno(i)) += 1
            Next

            ReDim m_vntv(dpr.NumTriangoli - 1)
            Dim dpv As New List(Of Action)(dpr.NumTriangoli)
            For i As Integer = 0 To dpr.NumTriangoli - 1
                ' Copy of the loop index: the For variable is shared by all iterations, so the
                ' actions (possibly run later, in parallel) must not capture it.
                Dim it As Integer = i
                ' Each action writes only its own array slot, so parallel runs never write the
                ' same element.
                Dim ac As Action = Sub() m_vntv(it) = dpr.VersoreTriangolo(it)
                dpv.Add(ac)
            Next
            ' The parallel flag, timeout and error listener are passed on to UtilPar.Esegui, and
            ' its result is kept so that a failure in either batch makes Calcola return False.
            rs1 = UtilPar.Esegui(dpv, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)

            ' One entry per barrier (NumTriVersanteBarriera(ibar) reads m_btpi(ibar)).
            ReDim m_btpi(bar.Count - 1)
            dpv = New List(Of Action)(bar.Count)
            For i As Integer = 0 To bar.Count - 1
                Dim ib As Integer = i
                ' Same scheme as above, with one action per barrier filling that barrier's
                ' triangle list.
                Dim ac As Action = Sub() m_btpi(ib) = IntersecaVersanteBarriera(bar(ib), dpr, opz)
                dpv.Add(ac)
            Next
            rs2 = UtilPar.Esegui(dpv, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)

            If Not rs1 OrElse Not rs2 Then
                Return False
            Else
                Return True
            End If

        End Function
        ''' <summary>
        ''' Gives the first vertex of triangle itri as the point on its plane, together with the
        ''' vector stored by Calcola, so Calcola must have run first.
        ''' </summary>
        Friend Sub PianoTriangolo(ByVal dpr As DatiProfilo, ByVal itri As Integer, ByRef p0 As G3dPunto, ByRef np As G3dVettore)
            Dim p1, p2 As G3dPunto
            dpr.DatiTriangolo(itri, p0, p1, p2)
            np = VersoreTriangolo(itri)
        End Sub
        ''' <summary>
        ''' Projects p along v onto the slope triangles linked to barrier ibar and returns the index
        ''' of the hit triangle nearest to p, setting ppr to that point. Returns -1 with ppr = p
        ''' when the barrier has no linked triangles or no hit falls inside one.
        ''' </summary>
        Friend Function ProiettaSuBaseBarriera(ByVal ibar As Integer, ByVal dpr As DatiProfilo, ByVal p As G3dPunto, ByVal v As G3dVettore, ByRef ppr As G3dPunto) As Integer

            ppr = p
            If NumTriVersanteBarriera(ibar) < 1 Then
                Return -1
            End If

            Dim ret As Integer = -1
            Dim ddx As Double = Double.PositiveInfinity

            For i As Integer = 0 To NumTriVersanteBarriera(ibar) - 1

                Dim pnt, pnmd As G3dPunto
                Dim p_a, p_b, p_c As G3dPunto
                Dim nor As G3dVettore
                Dim cod As Integer
                Dim dst As Double

                dpr.DatiTriangolo(TriVersanteBarriera(ibar, i), p_a, p_b, p_c)
                PianoTriangolo(dpr, TriVersanteBarriera(ibar, i), pnmd, nor)

                pnt = G3dPunto.Zero
                ' Only an intersection code of 1 is used, and the point must also lie inside the
                ' triangle.
                cod = G3d.IntersecaRettaPiano(p, v, pnmd, nor, pnt)

                If cod = 1 AndAlso G3d.PuntoInTriangolo(p_a, p_b, p_c, pnt) Then
                    ' Squared distance is enough to rank the hits; ret < 0 makes the first valid
                    ' hit win against the infinite starting distance.
                    dst = G3d.DistanzaPuntoPunto2(p, pnt)
                    If ret < 0 OrElse dst < ddx Then
                        ret = TriVersanteBarriera(ibar, i)
                        ppr = pnt
                        ddx = dst
                    End If
                End If

            Next

            Return ret

        End Function

        Private m_ntpt() As Integer
        Private m_vntv() As G3dVettore
        Private m_btpi()() As Integer

    End Class

    Partial Public NotInheritable Class DatiAnalisiTraiettorie

        Private m_trm() As DatiTraiettoria
        Private m_ntd As Integer

        Private m_prg() As DatiProgressive2D

        ''' <summary>
        ''' Four groups follow with the same layout, each made of two it_/ie_ integer pairs and one
        ''' array of Double.
        ''' </summary>
        Private m_it_tmax As Integer
        Private m_ie_tmax As Integer
        Private m_it_tmin As Integer
        Private m_ie_tmin As Integer
        Private m_v_tmax() As Double

        Private m_it_emax As Integer
        Private m_ie_emax As Integer
        Private m_it_emin As Integer
        Private m_ie_emin As Integer
        Private m_v_emax() As Double

        Private m_it_vmax As Integer
        Private m_ie_vmax As Integer
        Private m_it_vmin As Integer
        Private m_ie_vmin As Integer
        Private m_v_vmax() As Double

        Private m_it_dmax As Integer
        Private m_ie_dmax As Integer
        Private m_it_dmin As Integer
        Private m_ie_dmin As Integer
        Private m_v_dmax() As Double

        Private m_polc As G2dPoligono

    End Class

End Class
