Option Strict On
Option Explicit On

Partial Public NotInheritable Class GeoCadutaMassi2D

   ''' <summary>
   ''' Classe che definisce un evento della traiettoria di un masso.
   ''' Un evento &#232; individuato dal punto, dal tipo e dall'indice.
   ''' </summary>
   Partial Public NotInheritable Class DatiEvento

      ''' <summary>
      ''' Tipo di moto per il primo intervallo.
      ''' </summary>
      Public Property Moto1() As TipoMoto
         Get
            Return m_tm
         End Get
         Friend Set(ByVal value As TipoMoto)
            ' The setters are Friend, so events are filled only inside this assembly and other
            ' code reads them as computed.
            m_tm = value
         End Set
      End Property

      ''' <summary>
      ''' Energia cinetica traslazionale in Tr0.
      ''' </summary>
      Public Property EnergiaTr0() As Double
         Get
            Return m_ec0
         End Get
         Friend Set(ByVal value As Double)
            m_ec0 = value
         End Set
      End Property

      ''' <summary>
      ''' Energia cinetica traslazionale in Tr1.
      ''' </summary>
      Public Property EnergiaTr1() As Double
         Get
            Return m_ec1
         End Get
         Friend Set(ByVal value As Double)
            m_ec1 = value
         End Set
      End Property

      ''' <summary>
      ''' Primo parametro per il versante o per la barriera.
      ''' Angolo Delta1.
      ''' </summary>
      Public Property ParamDelta1() As Double
         Get
            Return m_pc_delta
         End Get
         Friend Set(ByVal value As Double)
            m_pc_delta = value
         End Set
      End Property

      ''' <summary>
      ''' Parametro Rt per parete verticale.
      ''' </summary>
      Public Property ParamRt() As Double
         Get
            Return m_pc_Rt
         End Get
         Friend Set(ByVal value As Double)
            m_pc_Rt = value
         End Set
      End Property

      ''' <summary>
      ''' Parametro Rn per parete verticale.
      ''' </summary>
      Public Property ParamRn() As Double
         Get
            Return m_pc_Rn
         End Get
         Friend Set(ByVal value As Double)
            m_pc_Rn = value
         End Set
      End Property

      ''' <summary>
      ''' Parametro Sr per parete verticale.
      ''' </summary>
      Public Property ParamSr() As Double
         Get
            Return m_pc_Sr
         End Get
         Friend Set(ByVal value As Double)
            m_pc_Sr = value
         End Set
      End Property

   End Class

   ''' <summary>
   ''' Classe che definisce la traiettoria di un masso.
   ''' Una traiettoria è identificata dal masso corrispondente
   ''' e da un insieme ordinato di eventi.
   ''' </summary>
   Public NotInheritable Class DatiTraiettoria

      ''' <summary>
      ''' Masso.
      ''' </summary>
      Private m_dm As DatiMasso

      ''' <summary>
      ''' Lista degli eventi dell'analisi.
      ''' </summary>
      Private m_e As List(Of DatiEvento)

      ''' <summary>
      ''' Tipo di arresto.
      ''' </summary>
      Private m_ta As TipoArresto

      ''' <summary>
      ''' Flag di disattivazione.
      ''' </summary>
      Private m_da As Boolean

      ''' <summary>
      ''' Crea un oggetto della classe.
      ''' </summary>
      Friend Sub New()

         ' Uses a default block when none is given.
         Me.New(New DatiMasso)

      End Sub

      ''' <summary>
      ''' Crea un oggetto della classe.
      ''' </summary>
      ''' <param name="dm">dati del masso</param>
      Friend Sub New(ByVal dm As DatiMasso)

         m_dm = dm
         m_e = New List(Of DatiEvento)
         ' Nullo means no stop has been recorded yet.
         m_ta = TipoArresto.Nullo
         m_da = False

      End Sub

      ''' <summary>
      ''' Dati del masso.
      ''' </summary>
      Public ReadOnly Property Masso() As DatiMasso
         Get
            Return m_dm
         End Get
      End Property


#Region " Proprietà "

      ''' <summary>
      ''' Evento di indice i.
      ''' </summary>
      ''' <param name="ind">indice dell'elemento</param>
      ''' <returns>oggetto evento</returns>
      Default Public ReadOnly Property Evento(ByVal ind As Integer) As DatiEvento
         Get
            ' ind goes from 0 to NumeroEventi - 1. After Calcola, event 0 is the starting point.
            Return m_e(ind)
         End Get
      End Property

      ''' <summary>
      ''' Numero di eventi.
      ''' </summary>
      Public ReadOnly Property NumeroEventi() As Integer
         Get
            Return m_e.Count
         End Get
      End Property


      ''' <summary>
      ''' Tipo di arresto.
      ''' </summary>
      Public ReadOnly Property Arresto() As TipoArresto
         Get
            Return m_ta
         End Get
      End Property

      ''' <summary>
      ''' Imposta e legge il flag di disattivazione di una traiettoria.
      ''' </summary>
      Public Property Disattiva() As Boolean
         Get
            Return m_da
         End Get
         Set(ByVal value As Boolean)
            m_da = value
         End Set
      End Property

#End Region

#Region " Calcolo della traiettoria "

      ''' <summary>
      ''' Calcola la traiettoria.
      ''' </summary>
      ''' <param name="p0">posizione iniziale</param>
      ''' <param name="v0">velocità iniziale</param>
      ''' <param name="ter">dati sulla stratigrafia</param>
      ''' <param name="dpr">geometria del profilo del versante</param>
      ''' <param name="bar">dati delle barriere</param>
      ''' <param name="dg">dati sulla geometria dei profili e delle barriere</param>
      ''' <param name="opz">opzioni di calcolo</param>
      Friend Sub Calcola(ByVal p0 As G2dPunto,
                         ByVal v0 As G2dVettore,
                         ByVal ter As IList(Of DatiTerreno),
                         ByVal dpr As DatiProfilo,
                         ByVal bar As IList(Of DatiBarriera),
                         ByVal dg As DatiAnalisiGeometria,
                         ByVal opz As OpzioniCalcolo)

         ' Clearing first lets Calcola be called again on the same object, replacing all previous
         ' events and the stop type.
         m_e.Clear()
         m_ta = TipoArresto.Nullo

         ' With a non-positive limit, the trajectory is left with no events and Arresto reports
         ' which limit caused it. Posizione then returns False for every t.
         If opz.MaxEventi <= 0 Then
            m_ta = TipoArresto.EventiMax
            Return
         End If
         If opz.MaxTempo <= 0.0R Then
            m_ta = TipoArresto.TempoMax
            Return
         End If

         Dim bbordi As G2dRett

         Dim ev As DatiEvento

         bbordi = dpr.Limiti

         ' The starting event sits at time 0 with no contact (Nulla, index -1, face 0). Its
         ' incoming velocity is v0, and its outgoing data are filled by CalcolaDatiDiUscita on the
         ' first pass.
         ev = New DatiEvento(0.0R, p0, v0, 0.0R)
         ev.Tipo = TipoEvento.Nulla
         ev.Indice = -1
         ev.Faccia = 0
         ev.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(ev.Velocita0)
         m_e.Add(ev)

         ' Each pass assigns outgoing data to pending events, checks for a stop, then appends
         ' exactly one new event after the last one. The loop exits only through a stop condition
         ' or an error event.
         Do

            ' assegna la velocità e l'energia cinetica in uscita
            '  per tutti gli eventi per cui esiste una velocità in ingresso
            CalcolaDatiDiUscita(m_dm, m_e, ter, dpr, bar, dg, opz)

            ' determina se hanno luogo condizioni di arresto
            m_ta = CalcolaSeFerma(m_e, dpr, bar, opz)
            If m_ta <> TipoArresto.Nullo Then
               ' The last event gets no outgoing motion, so PosizioneEvento returns False for it
               ' and no interval is drawn past the stop.
               m_e(m_e.Count - 1).Moto1 = TipoMoto.Nullo
               Exit Do
            End If

            ' cerca i successivi eventi per tutti gli eventi pendenti
            ev = m_e(m_e.Count - 1)

            ' Moto1 of the last event is set by CalcolaDatiDiUscita in this same pass. A value
            ' other than Volo or Scivolamento appends nothing here.
            If ev.Moto1 = TipoMoto.Volo Then
               ' moto in volo

               Dim vers As Boolean
               Dim ipr As Integer, vpr As Double = 0.0R, pvpr As New G2dPunto, cnvpr As New G2dVettore
               Dim ibar As Integer, vbar As Double, pvbar As New G2dPunto, cnvbar As New G2dVettore
               Dim ibor As Integer, vbor As Double, pvbor As New G2dPunto, cnvbor As New G2dVettore

               ' intersezione con profilo
               vers = False
               ipr = -1
               vers = CalcolaIntersezioneConVersante(ev, dpr, vpr, ipr, pvpr, cnvpr, opz)

               ' intersezione con barriera
               ibar = -1
               vbar = 0.0R
               pvbar = G2dPunto.Zero
               cnvbar = G2dVettore.Zero
               Dim barf As Boolean = False
               barf = CalcolaIntersezioneConBarriere(ev, bar, vbar, ibar, pvbar, cnvbar, opz)

               ' intersezione con limiti
               ibor = -1
               vbor = 0.0R
               pvbor = G2dPunto.Zero
               cnvbor = G2dVettore.Zero
               Dim borf As Boolean = False
               borf = CalcolaIntersezioneConLimiti(ev, bbordi, vbor, ibor, pvbor, cnvbor, opz)

               ' determina l'evento che si verifica per primo
               If vers Then
                  If barf Then
                     If vbar <= vpr Then
                        vers = False
                     Else
                        barf = False
                     End If
                  End If
               End If
               If vers Then
                  ' appende un evento che rappresenta l'intersezione con il versante
                  Dim evn As DatiEvento
                  ' vpr is an interval measured from the pending event, so the new event time is
                  ' ev.Tempo + vpr. The velocity at contact becomes the incoming velocity of the
                  ' new event.
                  evn = New DatiEvento(ev.Tempo + vpr, pvpr, cnvpr, 0.0R)
                  evn.Tipo = TipoEvento.Profilo
                  evn.Indice = ipr
                  ' The face records which side of the segment the velocity at contact comes from,
                  ' within opz.Precisione.
                  evn.Faccia = dpr.FacciaSegmento(ipr, cnvpr, opz.Precisione)
                  evn.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(evn.Velocita0)
                  m_e.Add(evn)

               ElseIf barf Then
                  ' aggiunge eventi che rappresentano l'intersezione con la barriera
                  Dim evn As DatiEvento
                  evn = New DatiEvento(ev.Tempo + vbar, pvbar, cnvbar, 0.0R)
                  evn.Tipo = TipoEvento.Barriera
                  evn.Indice = ibar
                  evn.Faccia = bar(ibar).Faccia(cnvbar, opz.Precisione)
                  evn.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(evn.Velocita0)
                  m_e.Add(evn)

               ElseIf borf Then
                  ' aggiunge eventi con le intersezioni con i limiti
                  Dim evn As DatiEvento
                  evn = New DatiEvento(ev.Tempo + vbor, pvbor, cnvbor, 0.0R)
                  evn.Tipo = TipoEvento.Limiti
                  evn.Indice = ibor
                  evn.Faccia = 0
                  evn.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(evn.Velocita0)
                  m_e.Add(evn)

               Else
                  ' si verifica un errore iterno
                  AggiungiEventoErrore()
                  m_ta = TipoArresto.Errore
                  Exit Do

               End If

            ElseIf ev.Moto1 = TipoMoto.Scivolamento Then
               ' moto di scivolamento

               If ev.Tipo = TipoEvento.Profilo Then
                  ' evento di scivolamento su versante
                  Dim tipo As Integer = 0
                  Dim v As Double = 0.0R, p As New G2dPunto, cn As New G2dVettore

                  tipo = CalcolaScorrimentoSuVersante(ev, dpr, bar, v, p, cn, opz)

                  If tipo < 0 Then
                     ' distacco da versante e impatto su barriera precedente
                     Dim evn As DatiEvento
                     evn = New DatiEvento(ev.Tempo + v, p, cn, 0.0R)
                     evn.Tipo = TipoEvento.Barriera
                     ' A negative code from CalcolaScorrimentoSuVersante carries the barrier hit
                     ' as -(index + 1), so -1 means barrier 0 and -3 means barrier 2.
                     evn.Indice = -tipo - 1
                     evn.Faccia = bar(evn.Indice).Faccia(cn, opz.Precisione)
                     evn.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(evn.Velocita0)
                     m_e.Add(evn)

                  ElseIf tipo = 1 OrElse tipo = 2 Then
                     ' distacco da versante e mantenimento contatto
                     Dim evn As DatiEvento
                     evn = New DatiEvento(ev.Tempo + v, p, cn, 0.0R)
                     evn.Tipo = TipoEvento.Profilo
                     evn.Indice = ev.Indice
                     evn.Faccia = ev.Faccia
                     evn.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(evn.Velocita0)
                     m_e.Add(evn)

                  ElseIf tipo = 3 Then
                     ' distacco da versante e impatto su segmento adiacente

                     Dim evn As DatiEvento
                     evn = New DatiEvento(ev.Tempo + v, p, cn, 0.0R)

                     Dim ip0 As G2dPunto = dpr(ev.Indice)
                     Dim ip1 As G2dPunto = dpr(ev.Indice + 1)
                     ' Squared distances from the exit point to the two segment ends decide
                     ' whether the block left past the start (point Indice) or past the end (point
                     ' Indice + 1).
                     If G2d.DistanzaPuntoPunto2(p, ip0) < G2d.DistanzaPuntoPunto2(p, ip1) Then
                        ' passa al precedente

                        If ev.Indice <= 0 Then
                           evn.Tipo = TipoEvento.Limiti
                           evn.Indice = 0
                           evn.Faccia = 0
                        Else
                           Dim iprev As Integer
                           Dim vv As G2dVettore

                           iprev = ev.Indice - 1

                           vv = dpr.Locale(iprev, cn)

                           ' The block stays on the same face of the adjacent segment only if its
                           ' velocity, in that segment's local frame, does not point away from
                           ' that face by more than opz.Precisione. The upper face needs v below
                           ' the tolerance, the lower face needs -v below it.
                           If ev.Faccia > 0 AndAlso vv.v < opz.Precisione Then
                              ' rimane superiormente
                              evn.Tipo = TipoEvento.Profilo
                              evn.Indice = iprev
                              evn.Faccia = ev.Faccia

                           ElseIf ev.Faccia < 0 AndAlso -vv.v < opz.Precisione Then
                              ' rimane inferiormente
                              evn.Tipo = TipoEvento.Profilo
                              evn.Indice = iprev
                              evn.Faccia = ev.Faccia

                           Else
                              ' If neither face condition holds, the contact is dropped. A Nulla
                              ' event with Indice -1 lets the next pass of the loop decide the
                              ' motion from the velocity alone.
                              evn.Tipo = TipoEvento.Nulla
                              evn.Indice = -1
                              evn.Faccia = 0
                           End If

                        End If

                     Else
                        ' passa al successivo

                        If ev.Indice >= dpr.NumSegmenti - 1 Then
                           evn.Tipo = TipoEvento.Limiti
                           evn.Indice = 1
                           evn.Faccia = 0
                        Else

                           Dim iprev As Integer
                           Dim vv As G2dVettore

                           iprev = ev.Indice + 1

                           vv = dpr.Locale(iprev, cn)

                           ' Same face test as for the previous segment, applied to the following
                           ' one.
                           If ev.Faccia > 0 AndAlso vv.v < opz.Precisione Then
                              ' rimane superiormente
                              evn.Tipo = TipoEvento.Profilo
                              evn.Indice = iprev
                              evn.Faccia = ev.Faccia

                           ElseIf ev.Faccia < 0 AndAlso -vv.v < opz.Precisione Then
                              ' rimane inferiormente
                              evn.Tipo = TipoEvento.Profilo
                              evn.Indice = iprev
                              evn.Faccia = ev.Faccia

                           Else
                              evn.Tipo = TipoEvento.Nulla
                              evn.Indice = -1
                              evn.Faccia = 0
                           End If

                        End If
                     End If

                     evn.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(evn.Velocita0)
                     m_e.Add(evn)

                  Else
                     ' si verifica un errore iterno
                     AggiungiEventoErrore()
                     m_ta = TipoArresto.Errore
                     Exit Do
                  End If

               ElseIf ev.Tipo = TipoEvento.Barriera Then
                  ' evento di scivolamento su barriera

                  Dim tipo As Integer = 0
                  Dim v As Double = 0.0R, p As New G2dPunto, cn As New G2dVettore

                  tipo = CalcolaScorrimentoSuBarriera(ev, dpr, bar, v, p, cn, opz)

                  If tipo < 0 Then
                     ' distacco da barriera e impatto su versante

                     Dim evn As DatiEvento
                     evn = New DatiEvento(ev.Tempo + v, p, cn, 0.0R)
                     evn.Tipo = TipoEvento.Profilo
                     ' A negative code from CalcolaScorrimentoSuBarriera carries the slope segment
                     ' as -(index + 1), like the barrier code used when sliding on the slope.
                     evn.Indice = -tipo - 1
                     evn.Faccia = dpr.FacciaSegmento(evn.Indice, cn, opz.Precisione)
                     evn.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(evn.Velocita0)
                     m_e.Add(evn)

                  ElseIf tipo = 1 OrElse tipo = 2 Then
                     ' distacco da barriera e mantenimento contatto

                     Dim evn As DatiEvento
                     evn = New DatiEvento(ev.Tempo + v, p, cn, 0.0R)
                     evn.Tipo = TipoEvento.Barriera
                     evn.Indice = ev.Indice
                     evn.Faccia = ev.Faccia
                     evn.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(evn.Velocita0)
                     m_e.Add(evn)

                  ElseIf tipo = 3 Then
                     ' distacco da barriera e impatto sul bordo

                     Dim evn As DatiEvento
                     evn = New DatiEvento(ev.Tempo + v, p, cn, 0.0R)
                     ' Leaving a barrier towards its edge is recorded as a Nulla event with no
                     ' index, not as a Limiti event.
                     evn.Tipo = TipoEvento.Nulla
                     evn.Indice = -1
                     evn.Faccia = 0
                     evn.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(evn.Velocita0)
                     m_e.Add(evn)

                  Else
                     ' si verifica un errore iterno
                     AggiungiEventoErrore()
                     m_ta = TipoArresto.Errore
                     Exit Do
                  End If

               Else
                  ' si verifica un errore iterno
                  AggiungiEventoErrore()
                  m_ta = TipoArresto.Errore
                  Exit Do
               End If


            End If

         Loop

      End Sub

      ''' <summary>
      ''' Aggiunge un evento che rappresenta il moto nullo e l'errore.
      ''' </summary>
      ''' <remarks>
      ''' Il punto coincide con il punto dell'ultimo evento.
      ''' Il tempo coincide con il tempo dell'ultimo evento.
      ''' La velocità in ingresso coincide con la velocità in uscita.
      ''' </remarks>
      Private Sub AggiungiEventoErrore()

         Dim ev0 As DatiEvento
         Dim ev1 As DatiEvento

         ev0 = m_e(m_e.Count - 1)

         ' The last event's outgoing velocity becomes the incoming velocity of the error event,
         ' and its outgoing velocity is zero. At least one event must exist; Calcola ensures this
         ' by adding the starting event before the loop.
         ev1 = New DatiEvento(ev0.Tempo, ev0.Punto, ev0.Velocita1, 0.0R)
         ev1.Tipo = TipoEvento.Nulla
         ev1.Indice = -1
         ev1.Faccia = 0
         ev1.EnergiaTr0 = m_dm.EnergiaCineticaTraslazionale(ev1.Velocita0)
         ev1.Velocita1 = G2dVettore.Zero
         ev1.EnergiaTr1 = m_dm.EnergiaCineticaTraslazionale(ev1.Velocita1)
         ev1.Moto1 = TipoMoto.Nullo

         m_e.Add(ev1)

      End Sub

#End Region

#Region " Coordinate degli eventi "

      ''' <summary>
      ''' Posizione nell'istante t.
      ''' </summary>
      ''' <param name="dpr">geometria del profilo del versante</param>
      ''' <param name="bar">dati delle barriere</param>
      ''' <param name="t">istante</param>
      ''' <param name="pt">posizione del punto</param>
      ''' <param name="vt">componenti della velocità</param>
      ''' <param name="et">energia cinetica traslazionale</param>
      ''' <param name="iet">indice dell'evento</param>
      ''' <param name="opz">opzioni di calcolo</param>
      ''' <returns>False se il punto è fermo, altrimenti True</returns>
      Friend Function Posizione(ByVal dpr As DatiProfilo,
                                ByVal bar As IList(Of DatiBarriera),
                                ByVal t As Double,
                                ByRef pt As G2dPunto,
                                ByRef vt As G2dVettore,
                                ByRef et As Double,
                                ByRef iet As Integer,
                                ByVal opz As OpzioniCalcolo) _
                                As Boolean

         ' The search covers all events, starting at index 0.
         Return Me.Posizione(dpr, bar, 0, t, pt, vt, et, iet, opz)

      End Function

      ''' <summary>
      ''' Posizione nell'istante t.
      ''' </summary>
      ''' <param name="dpr">geometria del profilo del versante</param>
      ''' <param name="bar">dati delle barriere</param>
      ''' <param name="ie0">primo indice da considerare per gli eventi</param>
      ''' <param name="t">istante</param>
      ''' <param name="pt">posizione del punto</param>
      ''' <param name="vt">componenti della velocità</param>
      ''' <param name="et">energia cinetica traslazionale</param>
      ''' <param name="iet">indice dell'evento</param>
      ''' <param name="opz">opzioni di calcolo</param>
      ''' <returns>False se il punto è fermo, altrimenti True</returns>
      Friend Function Posizione(ByVal dpr As DatiProfilo,
                                ByVal bar As IList(Of DatiBarriera),
                                ByRef ie0 As Integer,
                                ByVal t As Double,
                                ByRef pt As G2dPunto,
                                ByRef vt As G2dVettore,
                                ByRef et As Double,
                                ByRef iet As Integer,
                                ByVal opz As OpzioniCalcolo) _
                                As Boolean

         pt = G2dPunto.Zero
         vt = G2dVettore.Zero
         et = 0.0R
         iet = -1

         If m_e.Count <= 0 Then
            Return False
         End If

         ' traiettoria non iniziata o finita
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

         ' Exactly at the last event time, the incoming velocity and the last index are returned.
         ' Strictly after it, the outgoing velocity and index -1 are returned. Both cases give
         ' False.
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
         ' The search starts at ie0, so a caller sampling increasing times can pass the last index
         ' found. A t before event ie0 is not found and gives False. Both ends are inclusive, so a
         ' t equal to an event time picks the earlier interval.
         For i As Integer = ie0 To m_e.Count - 2
            If t >= m_e(i).Tempo AndAlso t <= m_e(i + 1).Tempo Then
               iet = i
               Exit For
            End If
         Next

         If iet < 0 Then
            Return False
         End If


         Dim ts As Double

         ' The time passed on is local to event iet, measured from its start.
         ts = t - m_e(iet).Tempo

         Return PosizioneEvento(dpr, bar, iet, ts, pt, vt, et, opz)

      End Function

      ''' <summary>
      ''' Posizione dopo un intervallo ts dall'evento ie.
      ''' </summary>
      ''' <param name="dpr">geometria del profilo del versante</param>
      ''' <param name="bar">dati delle barriere</param>
      ''' <param name="ie">evento</param>
      ''' <param name="t">intervallo di tempo</param>
      ''' <param name="pt">posizione del punto</param>
      ''' <param name="vt">componenti della velocità</param>
      ''' <param name="et">energia cinetica traslazionale</param>
      ''' <param name="opz">opzioni di calcolo</param>
      ''' <returns>False se il punto è fermo, altrimenti True</returns>
      Friend Function PosizioneEvento(ByVal dpr As DatiProfilo,
                                      ByVal bar As IList(Of DatiBarriera),
                                      ByVal ie As Integer,
                                      ByVal t As Double,
                                      ByRef pt As G2dPunto,
                                      ByRef vt As G2dVettore,
                                      ByRef et As Double,
                                      ByVal opz As OpzioniCalcolo) _
                                      As Boolean

         pt = G2dPunto.Zero
         vt = G2dVettore.Zero
         et = 0.0R

         ' The local time is clamped to the event's own interval. For events at 1.2 s and 1.5 s, t
         ' = 0.5 becomes 0.3. For the last event, any t becomes 0.
         If t < 0.0R Then
            t = 0.0R
         ElseIf ie < m_e.Count - 1 Then
            Dim delta As Double
            delta = m_e(ie + 1).Tempo - m_e(ie).Tempo
            If t > delta Then
               t = delta
            End If
         Else
            t = 0.0R
         End If

         If m_e(ie).Moto1 = TipoMoto.Scivolamento Then
            ' evento di scivolamento su versante o barriera

            Dim p0 As G2dPunto = G2dPunto.Zero
            Dim p1 As G2dPunto = G2dPunto.Zero

            If m_e(ie).Tipo = TipoEvento.Profilo Then
               ' Slope segment i runs from profile point i to point i + 1.
               p0 = dpr(m_e(ie).Indice)
               p1 = dpr(m_e(ie).Indice + 1)
            ElseIf m_e(ie).Tipo = TipoEvento.Barriera Then
               ' On an anelastic barrier the block stays at the event point, whatever t is, with
               ' the event's outgoing velocity and energy, and the result is True.
               If bar(m_e(ie).Indice).Tipologia.Tipo = TipoBarriera.Anelastica Then
                  ' barriera anelastica

                  pt = m_e(ie).Punto
                  vt = m_e(ie).Velocita1
                  et = m_e(ie).EnergiaTr1

                  Return True

               Else
                  p0 = bar(m_e(ie).Indice).Punto0
                  p1 = bar(m_e(ie).Indice).Punto1

               End If

            Else
               ' A sliding event not on the slope or a barrier gives False, with position and
               ' velocity left at zero rather than at the event point.
               Return False
            End If

            Fis.MotoScorrimento(m_e(ie).Punto, m_e(ie).Velocita1,
                                opz.VettoreGn,
                                p0, p1, m_e(ie).ParamDelta1,
                                t,
                                pt, vt,
                                opz.Precisione)

            ' calcola l'energia cinetica traslazionale
            et = m_dm.EnergiaCineticaTraslazionale(vt)

            Return True

         ElseIf m_e(ie).Moto1 = TipoMoto.Volo Then
            ' moto in volo

            Fis.MotoUniAccelerato(m_e(ie).Punto, m_e(ie).Velocita1, opz.VettoreGn, t, pt, vt)

            ' calcola l'energia cinetica traslazionale
            et = m_dm.EnergiaCineticaTraslazionale(vt)

            Return True

         Else

            ' With no outgoing motion the outputs stay at zero, not at the event point.
            Return False

         End If

      End Function

      ''' <summary>
      ''' Calcola l'istante in corrispondendeza dell'ascissa data se è 
      ''' attraversata dopo il'evento dato.
      ''' </summary>
      ''' <param name="dpr">geometria del profilo del versante</param>
      ''' <param name="bar">dati delle barriere</param>
      ''' <param name="xs">ascissa</param>
      ''' <param name="ie">indice dell'evento</param>
      ''' <param name="tpi">istante nel sistema locale relativo all'evento dato</param>
      ''' <param name="ppi">posizione del punto</param>
      ''' <param name="vpi">vettore della velocità</param>
      ''' <param name="opz">opzioni di calcolo</param>
      ''' <returns>
      ''' False se il punto rimane a sinistra dell'ascissa,
      ''' True se l'ascissa è attraversata dopo l'evento.
      ''' </returns>
      Friend Function IstanteEvento(ByVal dpr As DatiProfilo,
                                    ByVal bar As IList(Of DatiBarriera),
                                    ByVal xs As Double, ByVal ie As Integer,
                                    ByRef tpi As Double, ByRef ppi As G2dPunto, ByRef vpi As G2dVettore,
                                    ByVal opz As OpzioniCalcolo) _
                                    As Boolean

         Dim p0 As G2dPunto = m_e(ie).Punto
         Dim v0 As G2dVettore = m_e(ie).Velocita1
         Dim gn As G2dVettore = opz.VettoreGn

         ' Determina l'istante e la posizione del punto davanti la barriera
         ' in corrispondenza della ascissa xs.

         tpi = 0.0R
         ppi = p0
         vpi = v0

         Dim tp As Double = 0.0R
         Dim ts As Double = 0.0R
         Dim nr As Integer = -1

         If m_e(ie).Moto1 = TipoMoto.Volo Then
            ' moto in volo

            ' Intersezione con la retta x = xm
            nr = Fis.MotoUniAcceleratoIntersecaRetta( _
               p0, v0, gn, New G2dPunto(xs, 0.0R), G2dVettore.VersoreJy, _
               tp, ts, opz.Precisione)
            If nr = 1 AndAlso tp >= 0.0R Then
               tpi = tp
            ElseIf nr = 2 Then
               If tp >= 0.0R AndAlso ts >= 0.0R Then
                  ' The earliest non-negative root is used. For example, tp = -0.2 and ts = 0.7
                  ' give tpi = 0.7.
                  tpi = Math.Min(tp, ts)
               ElseIf tp >= 0.0R Then
                  tpi = tp
               ElseIf ts >= 0.0R Then
                  tpi = ts
               End If
            End If

            ' tpi is measured from event ie and is not limited to that event's duration. When tpi
            ' is not positive, ppi and vpi keep the event point and its outgoing velocity.
            If tpi > 0.0R Then
               Fis.MotoUniAccelerato(p0, v0, gn, tpi, ppi, vpi)
            End If

         ElseIf m_e(ie).Moto1 = TipoMoto.Scivolamento Then
            ' scivolamento sul versante o sulla barriera

            Dim i0 As G2dPunto = G2dPunto.Zero
            Dim i1 As G2dPunto = G2dPunto.Zero
            Dim delta As Double = 0.0R

            If m_e(ie).Tipo = TipoEvento.Profilo Then

               i0 = dpr(m_e(ie).Indice)
               i1 = dpr(m_e(ie).Indice + 1)
               delta = m_e(ie).ParamDelta1

               ' Intersezione con la retta x = xm
               nr = Fis.MotoScorrimentoIntersecaRetta(
                  p0, v0, gn, i0, i1, New G2dPunto(xs, 0.0R), G2dVettore.VersoreJy, delta,
                  tp, ts,
                  opz.Precisione)

            ElseIf m_e(ie).Tipo = TipoEvento.Barriera Then

               i0 = bar(m_e(ie).Indice).Punto0
               i1 = bar(m_e(ie).Indice).Punto1
               delta = m_e(ie).ParamDelta1

               ' Intersezione con la retta x = xm
               nr = Fis.MotoScorrimentoIntersecaRetta(
                  p0, v0, gn, i0, i1, New G2dPunto(xs, 0.0R), G2dVettore.VersoreJy, delta,
                  tp, ts,
                  opz.Precisione)

            End If

            If nr = 1 AndAlso tp >= 0.0R Then
               tpi = tp
            ElseIf nr = 2 Then
               If tp >= 0.0R AndAlso ts >= 0.0R Then
                  tpi = Math.Min(tp, ts)
               ElseIf tp >= 0.0R Then
                  tpi = tp
               ElseIf ts >= 0.0R Then
                  tpi = ts
               End If
            End If

            If tpi > 0.0R Then
               Fis.MotoScorrimento(p0, v0, gn,
                   i0, i1, delta,
                   tpi,
                   ppi, vpi,
                   opz.Precisione)
            End If
         End If

         ' A crossing at tpi = 0, exactly at the event point, is reported as not crossed.
         If tpi <= 0.0R Then
            Return False
         Else
            Return True
         End If

      End Function

      ''' <summary>
      ''' Durata dell'evento i.
      ''' </summary>
      ''' <param name="ie">indice dell'evento</param>
      ''' <returns>durata dell'evento</returns>
      Friend Function TempoEvento(ByVal ie As Integer) As Double

         ' ie must be below NumeroEventi - 1, because the next event has to exist.
         Return m_e(ie + 1).Tempo - m_e(ie).Tempo

      End Function

      ''' <summary>
      ''' Calcola la durata della traiettoria dal primo all'ultimo evento.
      ''' </summary>
      ''' <returns>durata della traiettoria</returns>
      Friend Function Tempo() As Double

         If m_e.Count < 2 Then
            Return 0.0R
         Else
            ' This is measured from the first event, not from zero. After Calcola the first event
            ' is at time 0, so it equals the last event time.
            Return m_e(m_e.Count - 1).Tempo - m_e(0).Tempo
         End If

      End Function

#End Region

   End Class

   ''' <summary>
   ''' Classe che definisce i dati sull'analisi delle geometria di un profilo
   ''' e delle barriere associate.
   ''' </summary>
   Public NotInheritable Class DatiAnalisiGeometria

      ''' <summary>
      ''' Numero di segmenti del versante il cui punto iniziale è su un determinato
      ''' tipo di terreno.
      ''' </summary>
      Private m_nspt() As Integer

      ''' <summary>
      ''' Versore tangente ai segmenti del versante.
      ''' </summary>
      Private m_vtsv() As G2dVettore

      ''' <summary>
      ''' Versore normale ai segmenti del versante.
      ''' </summary>
      Private m_vnsv() As G2dVettore

      ''' <summary>
      ''' Crea un oggetto della classe.
      ''' </summary>
      Friend Sub New()

         ' Empty arrays, rather than Nothing, let the indexers fail with an index error and keep
         ' the lengths at zero before Calcola.
         m_nspt = New Integer() {}
         m_vtsv = New G2dVettore() {}
         m_vnsv = New G2dVettore() {}

      End Sub

      ''' <summary>
      ''' Crea un oggetto della classe.
      ''' </summary>
      ''' <param name="ter">dati sulla stratigrafia</param>
      ''' <param name="bar">dati delle barriere</param>
      ''' <param name="pud">dati dei punti di distacco</param>
      ''' <param name="dpr">geometria del profilo del versante</param>
      ''' <param name="opz">opzioni di calcolo</param>
      Friend Sub New(ByVal ter As IList(Of DatiTerreno),
                     ByVal bar As IList(Of DatiBarriera),
                     ByVal pud As IList(Of DatiPuntoDisgaggio),
                     ByVal dpr As DatiProfilo,
                     ByVal opz As OpzioniCalcolo)

         Me.New()

         Calcola(ter, bar, pud, dpr, opz, Err.PattumieraErrori)

      End Sub

#Region " Proprietà "

      ''' <summary>
      ''' Numero dei segmenti del profilo con primo punto su ogno tipo di terreno.
      ''' </summary>
      ''' <param name="iter">indice del tipo di terreno</param>
      Default Friend ReadOnly Property NumSegVersanteTerreno(ByVal iter As Integer) As Integer
         Get
            ' iter must be a terrain index below the ter.Count used in the last Calcola.
            Return m_nspt(iter)
         End Get
      End Property

      ''' <summary>
      ''' Versore tangente al segmento di indice iseg.
      ''' </summary>
      ''' <param name="iseg">indice del segmento</param>
      ''' <returns>versore richiesto</returns>
      Friend Function VersoreSegmento(ByVal iseg As Integer) As G2dVettore

         ' Before Calcola the array is empty, so any index throws.
         Return m_vtsv(iseg)

      End Function

      ''' <summary>
      ''' Versore normale al segmento di indice iseg.
      ''' </summary>
      ''' <param name="iseg">indice del segmento</param>
      ''' <returns>versore richiesto</returns>
      Friend Function NormaleSegmento(ByVal iseg As Integer) As G2dVettore

         Return m_vnsv(iseg)

      End Function


#End Region

#Region " Calcolo della geometria dei segmenti "

      ''' <summary>
      ''' Calcola le proprietà sull'analisi della geometria.
      ''' </summary>
      ''' <param name="ter">dati sulla stratigrafia</param>
      ''' <param name="bar">dati delle barriere</param>
      ''' <param name="pud">dati sui punti di distacco</param>
      ''' <param name="dpr">geometria del profilo del versante</param>
      ''' <param name="opz">opzioni di calcolo</param>
      ''' <param name="erras">gestione degli errori</param>
      ''' <returns>False in caso di errore non risolto, altrimenti True</returns>
      Friend Function Calcola(ByVal ter As IList(Of DatiTerreno),
                              ByVal bar As IList(Of DatiBarriera),
                              ByVal pud As IList(Of DatiPuntoDisgaggio),
                              ByVal dpr As DatiProfilo,
                              ByVal opz As OpzioniCalcolo,
                              ByVal erras As IErrAscoltatore) _
                              As Boolean

         ReDim m_nspt(ter.Count - 1)
         Array.Clear(m_nspt, 0, m_nspt.Length - 1)

         For i As Integer = 0 To dpr.NumSegmenti - 1
            ' Counts segments by the terrain index of their first point. Terrains 0, 0, 1 on three
            ' segments give m_nspt = {2, 1}. Every dpr.Terreno(i) must be below ter.Count, or the
            ' index is out of range.
            m_nspt(dpr.Terreno(i)) += 1
         Next

         ' inizializzazione
         ReDim m_vtsv(dpr.NumSegmenti - 1)
         ReDim m_vnsv(dpr.NumSegmenti - 1)

         Dim ls As New List(Of Action)(dpr.NumSegmenti)

         ' aggiunge i dati per ogni segmento al parallelizzatore
         For i As Integer = 0 To dpr.NumSegmenti - 1
            ' The index is copied inside the loop so each action keeps its own segment, whenever
            ' it runs.
            Dim ics_k As Integer = i
            ' Each action writes only its own slot of the two arrays. The arrays are resized
            ' before any action runs.
            Dim a As Action = Sub()
                                 m_vtsv(ics_k) = dpr.VersoreSegmento(ics_k)
                                 m_vnsv(ics_k) = dpr.NormaleSegmento(ics_k)
                              End Sub
            ls.Add(a)
         Next

         ' invoca l'esecuzione
         Dim rc As Boolean
         ' The actions may run in parallel, depending on opz.CalcoloParallelo, within
         ' opz.TimeoutParallelo. On False the method returns at once, and m_nspt is already
         ' filled.
         rc = UtilPar.Esegui(ls, opz.CalcoloParallelo, opz.TimeoutParallelo, erras)
         If Not rc Then
            Return False
         End If

         Return True

      End Function

#End Region

   End Class

   ''' <summary>
   ''' Classe che definisce i dati sull'analisi delle traiettorie.
   ''' </summary>
   Partial Public NotInheritable Class DatiAnalisiTraiettorie

      ''' <summary>
      ''' Crea un oggetto della classe.
      ''' </summary>
      Friend Sub New()

         ' Empty arrays keep NumeroTraiettorie at 0 before Calcola. The index fields set to -1
         ' below mean that no trajectory or event has been found yet.
         m_trm = New DatiTraiettoria() {}

         m_v_tmax = New Double() {}
         m_v_emax = New Double() {}
         m_v_vmax = New Double() {}
         m_v_dmax = New Double() {}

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

      End Sub

      ''' <summary>
      ''' Crea un oggetto della classe.
      ''' </summary>
      ''' <param name="ter">dati sulla stratigrafia</param>
      ''' <param name="bar">dati delle barriere</param>
      ''' <param name="pud">dati dei punti di distacco</param>
      ''' <param name="dpr">geometria del profilo del versante</param>
      ''' <param name="dg">dati sulla geometria dei profili e delle barriere</param>
      ''' <param name="opz">opzioni di calcolo</param>
      Friend Sub New(ByVal ter As IList(Of DatiTerreno),
                     ByVal bar As IList(Of DatiBarriera),
                     ByVal pud As IList(Of DatiPuntoDisgaggio),
                     ByVal dpr As DatiProfilo,
                     ByVal dg As DatiAnalisiGeometria,
                     ByVal opz As OpzioniCalcolo)

         Me.New()

         Calcola(ter, bar, pud, dpr, dg, opz, Err.PattumieraErrori)

      End Sub

#Region " Proprietà "

      ''' <summary>
      ''' Determina la traiettoria di indice ind.
      ''' </summary>
      Default Public ReadOnly Property Traiettoria(ByVal ind As Integer) As DatiTraiettoria
         Get
            Return m_trm(ind)
         End Get
      End Property

      ''' <summary>
      ''' Restituisce il numero delle traiettorie.
      ''' </summary>
      Public ReadOnly Property NumeroTraiettorie() As Integer
         Get
            Return m_trm.Length
         End Get
      End Property

      ''' <summary>
      ''' Restituisce il numero delle traiettorie non disattovate.
      ''' </summary>
      Public ReadOnly Property NumeroTraiettorieAttive() As Integer
         Get
            ' Clamped at 0, so the active count is never negative even if m_ntd exceeds the number
            ' of trajectories.
            Return Math.Max(m_trm.Length - m_ntd, 0)
         End Get
      End Property

#End Region

   End Class

End Class
