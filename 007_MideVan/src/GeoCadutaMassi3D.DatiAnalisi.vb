' Holds the inputs of one 3D analysis (terrain list, barriers, detachment points, profile,
' options) together with its result objects. Geometry and trajectory results arrive through the
' constructor. Barrier, section and triangle results are built on demand by the Calcola* methods,
' which read the trajectory results and the stored inputs. Point, polyline, time and extreme-value
' queries all go to the trajectory results, passing the stored profile, barriers and options. The
' enums at the end classify motion data, stops, barriers, events, motion, origins, offsets,
' barrier checks and barrier zones.
Option Explicit On
Option Infer Off

Imports MideVan.Mat

Partial Public NotInheritable Class GeoCadutaMassi3D

    '''<summary>
    '''Dati analisi
    '''</summary>
    Partial Public NotInheritable Class DatiAnalisi
        ''' <summary>
        ''' The constructor stores the input lists as passed, by reference; the Ori* accessors index
        ''' them directly, so a list left as Nothing by the parameterless constructor raises on
        ''' first access.
        ''' </summary>
        Private m_ter As List(Of GeoCadutaMassi2D.DatiTerreno) = Nothing '<'Dati terreno
        Private m_bar As List(Of DatiBarriera) = Nothing '<'Dati barriere
        Private m_pud As List(Of DatiPuntoDisgaggio) = Nothing '<'Dati punti di distacco
        ''' <summary>
        ''' Profile and options are handed to every trajectory query and to every Calcola method, so
        ''' both must be set before any of them is called.
        ''' </summary>
        Private m_dpr As DatiProfilo = Nothing '<'Dati profilo
        Private m_opz As OpzioniCalcolo = Nothing '<'Opzioni calcolo

        '''<summary>
        '''Dati risultato analisi: geometria
        '''</summary>
        Private m_ris_dg As DatiAnalisiGeometria = Nothing

        '''<summary>
        '''Dati risultato analisi: traiettorie
        '''</summary>
        Private m_ris_dt As DatiAnalisiTraiettorie = Nothing

        '''<summary>
        '''Dati risultato analisi: barriere
        '''</summary>
        Private m_ris_dab As DatiAnalisiBarriere = Nothing

        '''<summary>
        '''Dati risultato analisi: sezioni
        '''</summary>
        Private m_ris_das As DatiAnalisiSezioni = Nothing

        '''<summary>
        '''Dati risultato analisi: profilo triangolato
        '''</summary>
        Private m_ris_dat As DatiAnalisiTriangoli = Nothing

        '''<summary>
        '''Costruttore senza parametri
        '''</summary>
        Friend Sub New()
        End Sub

        '''<summary>
        '''Costruttore con parametri
        '''</summary>
        Friend Sub New(ByVal ter As List(Of GeoCadutaMassi2D.DatiTerreno), ByVal bar As List(Of DatiBarriera), ByVal pud As List(Of DatiPuntoDisgaggio), ByVal dpr As DatiProfilo, ByVal opz As OpzioniCalcolo, ByVal dg As DatiAnalisiGeometria, ByVal dt As DatiAnalisiTraiettorie)
            ' Geometry and trajectory results come in ready-made; every later query and
            ' calculation depends on m_ris_dt.
            m_ter = ter
            m_bar = bar
            m_pud = pud
            m_dpr = dpr
            m_opz = opz
            m_ris_dg = dg
            m_ris_dt = dt
            ' Derived results start empty, so DatiBarriere, DatiSezioni and DatiTriangoli stay
            ' Nothing until their Calcola method succeeds.
            m_ris_dab = Nothing
            m_ris_das = Nothing
            m_ris_dat = Nothing
        End Sub

        '''<summary>
        '''Dato analisi: dati originali terreno
        '''</summary>
        Default Friend ReadOnly Property OriTerreno(ByVal i As Integer) As GeoCadutaMassi2D.DatiTerreno
            Get
                ' As the Default property, an instance can be indexed directly, obj(i); an index
                ' outside the list throws from the list itself.
                Return m_ter(i)
            End Get
        End Property

        '''<summary>
        '''Dato analisi: dati originali barriera
        '''</summary>
        Friend ReadOnly Property OriBarriera(ByVal i As Integer) As DatiBarriera
            Get
                Return m_bar(i)
            End Get
        End Property

        '''<summary>
        '''Dato analisi: dati originali punto di distacco
        '''</summary>
        Friend ReadOnly Property OriDisgaggio(ByVal i As Integer) As DatiPuntoDisgaggio
            Get
                Return m_pud(i)
            End Get
        End Property

        '''<summary>
        '''Dato analisi: dati originali profilo
        '''</summary>
        Friend ReadOnly Property OriProfilo() As DatiProfilo
            Get
                Return m_dpr
            End Get
        End Property

        '''<summary>
        '''Dato analisi: dati originali opzioni
        '''</summary>
        Friend ReadOnly Property OriOpzioni() As OpzioniCalcolo
            Get
                Return m_opz
            End Get
        End Property

        '''<summary>
        '''Risultato analisi: geometria
        '''</summary>
        Public Property DatiGeometria() As DatiAnalisiGeometria
            Get
                Return m_ris_dg
            End Get
            Friend Set(ByVal value As DatiAnalisiGeometria)
                ' The Friend setter only swaps the reference: results already built from the
                ' previous trajectories are neither cleared nor recomputed.
                m_ris_dg = value
            End Set
        End Property

        '''<summary>
        '''Risultato analisi: traiettorie
        '''</summary>
        Public Property DatiTraiettorie() As DatiAnalisiTraiettorie
            Get
                Return m_ris_dt
            End Get
            Friend Set(ByVal value As DatiAnalisiTraiettorie)
                m_ris_dt = value
            End Set
        End Property

        '''<summary>
        '''Risultato analisi: barriere
        '''</summary>
        Public Property DatiBarriere() As DatiAnalisiBarriere
            Get
                Return m_ris_dab
            End Get
            Friend Set(ByVal value As DatiAnalisiBarriere)
                m_ris_dab = value
            End Set
        End Property

        '''<summary>
        '''Risultato analisi: sezioni
        '''</summary>
        Public Property DatiSezioni() As DatiAnalisiSezioni
            Get
                Return m_ris_das
            End Get
            Friend Set(ByVal value As DatiAnalisiSezioni)
                m_ris_das = value
            End Set
        End Property

        '''<summary>
        '''Risultato analisi: profilo triangolato
        '''</summary>
        Public Property DatiTriangoli() As DatiAnalisiTriangoli
            Get
                Return m_ris_dat
            End Get
            Friend Set(ByVal value As DatiAnalisiTriangoli)
                m_ris_dat = value
            End Set
        End Property

        '''<summary>
        '''Analisi barriere
        '''</summary>
        Public Function CalcolaBarriere() As Boolean
            ' Overload without a listener sends errors to Err.PattumieraErrori.
            Return CalcolaBarriere(Err.PattumieraErrori)
        End Function
        Public Function CalcolaBarriere(ByVal erras As IErrAscoltatore) As Boolean
            ' A new result object replaces any previous one before computing, so an earlier result
            ' is lost even if this run fails.
            m_ris_dab = New DatiAnalisiBarriere()
            If (Not m_ris_dab.Calcola(m_ris_dt, m_bar, m_opz, erras)) Then
                ' On failure the field is reset so DatiBarriere never exposes a partly computed
                ' object; the same pattern is used by CalcolaSezioni and CalcolaTriangoli.
                m_ris_dab = Nothing
                Return False
            End If
            Return True
        End Function

        '''<summary>
        '''Analisi sezioni
        '''</summary>
        Public Function CalcolaSezioni() As Boolean
            Return CalcolaSezioni(Err.PattumieraErrori)
        End Function
        Public Function CalcolaSezioni(ByVal erras As IErrAscoltatore) As Boolean
            m_ris_das = New DatiAnalisiSezioni()
            If (Not m_ris_das.Calcola(m_ris_dt, m_dpr, m_bar, m_opz, erras)) Then
                m_ris_das = Nothing
                Return False
            End If
            Return True
        End Function

        '''<summary>
        '''Analisi triangoli
        '''</summary>
        Public Function CalcolaTriangoli() As Boolean
            Return CalcolaTriangoli(Err.PattumieraErrori)
        End Function
        Public Function CalcolaTriangoli(ByVal erras As IErrAscoltatore) As Boolean
            m_ris_dat = New DatiAnalisiTriangoli()
            ' Triangle results also need the geometry results and the terrain list, so m_ris_dg
            ' and m_ter must be set as well.
            If (Not m_ris_dat.Calcola(m_ris_dg, m_ris_dt, m_ter, m_dpr, m_bar, m_opz, erras)) Then
                m_ris_dat = Nothing
                Return False
            End If
            Return True
        End Function

        '''<summary>
        '''Restituisce posizione, velocit&#224; e tempo su traiettoria per assegnato istante
        '''</summary>
        Public Function PuntoSuTraiettoria(ByVal itr As Integer, ByVal t As Double, ByRef pt As G3dPunto, ByRef vt As G3dVettore, ByRef et As Double, ByRef iet As Integer) As Boolean
            ' Outputs are reset before validation, so an invalid index returns False with zero
            ' point and vector and iet = -1; et is not reset and keeps the caller's value.
            pt = G3dPunto.Zero
            vt = G3dVettore.Zero
            iet = -1
            ' Valid trajectory indices run from 0 to NumeroTraiettorie - 1.
            If (itr < 0 OrElse itr > m_ris_dt.NumeroTraiettorie - 1) Then Return False
            Return m_ris_dt(itr).Posizione(m_dpr, m_bar, t, pt, vt, et, iet, m_opz)
        End Function
        ''' <summary>
        ''' Same as the overload above, but the position is sought starting from event ie0 of the
        ''' trajectory.
        ''' </summary>
        Public Function PuntoSuTraiettoria(ByVal itr As Integer, ByVal ie0 As Integer, ByVal t As Double, ByRef pt As G3dPunto, ByRef vt As G3dVettore, ByRef et As Double, ByRef iet As Integer) As Boolean
            pt = G3dPunto.Zero
            vt = G3dVettore.Zero
            iet = -1
            If (itr < 0 OrElse itr > m_ris_dt.NumeroTraiettorie - 1) Then Return False
            ' The event index is checked against the chosen trajectory's own event count.
            If (ie0 < 0 OrElse ie0 > m_ris_dt(itr).NumeroEventi - 1) Then Return False
            Return m_ris_dt(itr).Posizione(m_dpr, m_bar, ie0, t, pt, vt, et, iet, m_opz)
        End Function
        ''' <summary>
        ''' Unlike PuntoSuTraiettoria this gives no event index; LineaTraiettoria calls it with t
        ''' running from 0 to TempoTraiettoria(itr, i) for event i.
        ''' </summary>
        Public Function PuntoSuTraiettoriaEvento(ByVal itr As Integer, ByVal ie As Integer, ByVal t As Double, ByRef pt As G3dPunto, ByRef vt As G3dVettore, ByRef et As Double) As Boolean
            pt = G3dPunto.Zero
            vt = G3dVettore.Zero
            If (itr < 0 OrElse itr > m_ris_dt.NumeroTraiettorie - 1) Then Return False
            If (ie < 0 OrElse ie > m_ris_dt(itr).NumeroEventi - 1) Then Return False
            Return m_ris_dt(itr).PosizioneEvento(m_dpr, m_bar, ie, t, pt, vt, et, m_opz)
        End Function

        '''<summary>
        '''Restituisce polilinea che rappresenta traiettoria da t=0 a t=tmax
        '''</summary>
        Public Function LineaTraiettoria(ByVal itr As Integer, ByVal ds As Double, ByVal ntmax As Integer) As G3dPolilinea
            ' The capacity of eight points per event only pre-sizes the list; itr is not
            ' range-checked here, so an invalid index throws.
            Dim pls As New List(Of G3dPunto)(8 * m_ris_dt(itr).NumeroEventi)
            Dim i, j, nt, ki As Integer
            Dim t, t0 As Double
            Dim pt As G3dPunto
            Dim tpt As Double
            Dim vt As G3dVettore
            ' Events up to the second-to-last are sampled; the last event contributes no samples.
            For i = 0 To m_ris_dt(itr).NumeroEventi - 2
                t = TempoTraiettoria(itr, i)
                ' Sample count comes from time over ds, e.g. t = 2.3 and ds = 0.5 give CInt(4.6) =
                ' 5; ds must be positive, since with ds = 0 and t > 0 CInt of infinity throws
                ' OverflowException.
                nt = CInt(t / ds)
                ' Flight events get at least 5 samples so curved arcs stay visible, other motion
                ' at least 2 (both ends); ntmax then caps the count.
                If (m_ris_dt(itr)(i).Moto1 = TipoMoto.Volo) Then
                    nt = Math.Max(nt, 5)
                Else
                    nt = Math.Max(nt, 2)
                End If
                nt = Math.Min(nt, ntmax)
                ' From the second event on, sample j = 0 is skipped because its t0 = 0 point is
                ' taken as the end point (t0 = t) already added for the previous event.
                ki = If(i > 0, 1, 0)
                For j = ki To nt - 1
                    ' Samples are evenly spaced over the event and include both ends, e.g. nt = 5
                    ' and t = 2 give t0 = 0, 0.5, 1, 1.5, 2.
                    t0 = j * t / (nt - 1)
                    ' The Boolean result is ignored, so after a failed lookup pt, reset to zero by
                    ' the callee, is still added.
                    PuntoSuTraiettoriaEvento(itr, i, t0, pt, vt, tpt)
                    pls.Add(pt)
                Next
            Next i
            Return New G3dPolilinea(pls.ToArray())
        End Function

        '''<summary>
        '''Restituisce progressiva su traiettoria per assegnato istante
        '''</summary>
        Public Function ProgressivaTraiettoria2D(ByVal itr As Integer, ByVal ie As Integer, ByVal t As Double, ByRef ppr As G2dPunto) As Boolean
            ' Delegates to the overload that also yields a velocity and a value, then discards
            ' both.
            Dim et As Double
            Dim vt As G2dVettore
            Return ProgressivaTraiettoria2D(itr, ie, t, ppr, vt, et)
        End Function

        '''<summary>
        '''Restituisce polilinea progressiva su traiettoria da t=0 a t=tmax
        '''</summary>
        Public Function ProgressiveTraiettoria2D(ByVal itr As Integer, ByVal ds As Double, ByVal ntmax As Integer) As G2dPolilinea
            ' The plain overload plots position.
            Return ProgressiveTraiettoria2D(itr, DatiMoto.Posizione, ds, ntmax)
        End Function
        ''' <summary>
        ''' Samples like LineaTraiettoria, but each point is 2D: x is the progressive and y is
        ''' chosen by tdm.
        ''' </summary>
        Public Function ProgressiveTraiettoria2D(ByVal itr As Integer, ByVal tdm As DatiMoto, ByVal ds As Double, ByVal ntmax As Integer) As G2dPolilinea
            Dim pls As New List(Of G2dPunto)(8 * m_ris_dt(itr).NumeroEventi)
            Dim i, j, nt, ki As Integer
            Dim t, t0 As Double
            Dim pt As G2dPunto
            Dim tpt As Double
            Dim vt As G2dVettore
            For i = 0 To m_ris_dt(itr).NumeroEventi - 2
                t = TempoTraiettoria(itr, i)
                nt = CInt(t / ds)
                If (m_ris_dt(itr)(i).Moto1 = TipoMoto.Volo) Then
                    nt = Math.Max(nt, 5)
                Else
                    nt = Math.Max(nt, 2)
                End If
                nt = Math.Min(nt, ntmax)
                ' The shared start point is dropped only for Posizione and Altezza; for Velocita
                ' and Energia it is kept, so a change at an event shows as a vertical step at the
                ' same x.
                ki = 0
                If (tdm = DatiMoto.Posizione OrElse tdm = DatiMoto.Altezza) Then
                    ki = If(i > 0, 1, 0)
                End If
                For j = ki To nt - 1
                    t0 = j * t / (nt - 1)
                    ProgressivaTraiettoria2D(itr, i, t0, pt, vt, tpt)
                    ' Velocita plots the velocity modulus, Energia plots the value returned in
                    ' tpt, and every other value (Altezza and any flag combination included) adds
                    ' the point as returned.
                    Select Case tdm
                        Case DatiMoto.Velocita
                            pls.Add(New G2dPunto(pt.x, vt.Modulo))
                        Case DatiMoto.Energia
                            pls.Add(New G2dPunto(pt.x, tpt))
                        Case Else
                            pls.Add(pt)
                    End Select
                Next
            Next i
            Return New G2dPolilinea(pls.ToArray())
        End Function

        '''<summary>
        '''Tempo di moto del punto lungo la traiettoria
        '''</summary>
        Public Function TempoTraiettoria(ByVal itr As Integer) As Double
            ' Total motion time of one trajectory; no bounds check on itr.
            Return m_ris_dt(itr).Tempo()
        End Function

        '''<summary>
        '''Tempo di moto all'evento specificato
        '''</summary>
        Public Function TempoTraiettoria(ByVal itr As Integer, ByVal ie As Integer) As Double
            Return m_ris_dt(itr).TempoEvento(ie)
        End Function

        '''<summary>
        '''Tempo di moto massimo dell'analisi
        '''</summary>
        Public Function TempoMassimo(ByVal soloatt As Boolean) As Double
            ' Largest total time over all trajectories; with soloatt, those flagged Disattiva are
            ' skipped, and the result is 0 when none are left.
            Dim tt, tm As Double
            Dim i As Integer
            tm = 0.0#
            For i = 0 To m_ris_dt.NumeroTraiettorie - 1
                If (soloatt AndAlso m_ris_dt(i).Disattiva) Then Continue For
                tt = m_ris_dt(i).Tempo()
                tm = Math.Max(tm, tt)
            Next i
            Return tm
        End Function

        '''<summary>
        '''Traiettoria/evento in cui ha luogo tempo massimo
        '''</summary>
        Public Sub TraiettoriaTmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            ' The Sub overloads return the extreme over all trajectories (trajectory, event,
            ' value) for both maximum and minimum via ByRef; the Function overloads return a
            ' single trajectory's value.
            m_ris_dt.TraiettoriaTmax(itr_max, ie_max, v_max, itr_min, ie_min, v_min)
        End Sub

        '''<summary>
        '''Altezza massima della traiettoria
        '''</summary>
        Public Function TraiettoriaTmax(ByVal itr As Integer) As Double
            Return m_ris_dt.TraiettoriaTmax(itr)
        End Function

        '''<summary>
        '''Traiettoria/evento in cui ha luogo energia massima
        '''</summary>
        Public Sub TraiettoriaEmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            m_ris_dt.TraiettoriaEmax(itr_max, ie_max, v_max, itr_min, ie_min, v_min)
        End Sub

        '''<summary>
        '''Energia massima della traiettoria
        '''</summary>
        Public Function TraiettoriaEmax(ByVal itr As Integer) As Double
            Return m_ris_dt.TraiettoriaEmax(itr)
        End Function

        '''<summary>
        '''Traiettoria/evento in cui ha luogo velocit&#224; massima
        '''</summary>
        Public Sub TraiettoriaVmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            m_ris_dt.TraiettoriaVmax(itr_max, ie_max, v_max, itr_min, ie_min, v_min)
        End Sub

        '''<summary>
        '''Velocit&#224; massima della traiettoria
        '''</summary>
        Public Function TraiettoriaVmax(ByVal itr As Integer) As Double
            Return m_ris_dt.TraiettoriaVmax(itr)
        End Function

        '''<summary>
        '''Traiettoria/evento in cui ha luogo durata massima
        '''</summary>
        Public Sub TraiettoriaDmax(ByRef itr_max As Integer, ByRef ie_max As Integer, ByRef v_max As Double, ByRef itr_min As Integer, ByRef ie_min As Integer, ByRef v_min As Double)
            m_ris_dt.TraiettoriaDmax(itr_max, ie_max, v_max, itr_min, ie_min, v_min)
        End Sub

        '''<summary>
        '''Durata massima della traiettoria
        '''</summary>
        Public Function TraiettoriaDmax(ByVal itr As Integer) As Double
            Return m_ris_dt.TraiettoriaDmax(itr)
        End Function

    End Class

    '''<summary>
    '''Dati del moto
    '''</summary>
    <Flags()>
    Public Enum DatiMoto As Integer
        ''' <summary>
        ''' Values are powers of two so they can be combined with Or, but ProgressiveTraiettoria2D
        ''' compares with =, so a combined value is plotted as position.
        ''' </summary>
        Nulla = 0
        Posizione = 1
        Altezza = 2
        Velocita = 4
        Energia = 8
    End Enum

    '''<summary>
    '''Tipo di arresto
    '''</summary>
    Public Enum TipoArresto As Integer
        Nullo = 0
        Errore = 1
        EnergiaMin = 2
        VelocitaMin = 3
        OltreLimiti = 4
        Buca = 5
        TempoMax = 6
        EventiMax = 7
    End Enum

    '''<summary>
    '''Tipo di barriera
    '''</summary>
    Public Enum TipoBarriera As Integer
        Nullo = 0
        Elastica = 1
        Anelastica = 2
        Terreno = 3
        ''' <summary>Rilevato (opera in terra che trattiene i massi).</summary>
        Rilevato = 4
    End Enum

    '''<summary>
    '''Tipo di evento
    '''</summary>
    Public Enum TipoEvento As Integer
        Nulla = 0
        Profilo = 1
        Barriera = 2
        Limiti = 3
    End Enum

    '''<summary>
    '''Tipo di moto
    '''</summary>
    Public Enum TipoMoto As Integer
        Nullo = 0
        ''' <summary>
        ''' Volo events receive at least 5 samples per event in LineaTraiettoria and
        ''' ProgressiveTraiettoria2D; other motion types receive at least 2.
        ''' </summary>
        Volo = 1
        Scivolamento = 2
    End Enum

    '''<summary>
    '''Tipo di origine
    '''</summary>
    Public Enum TipoOrigine As Integer
        Nullo = 0
        Punto = 1
        Segmento = 2
    End Enum

    '''<summary>
    '''Tipo di scarto
    '''</summary>
    Public Enum TipoScarto As Integer
        Nullo = 0
        Fisso = 1
        Aleatorio = 2
    End Enum

    '''<summary>
    '''Verifica barriera
    '''</summary>
    Public Enum VerificaBarriera As Integer
        Nessuna = 0
        MelDaEnergia = 1
        MelDaVelocita = 2
    End Enum

    '''<summary>
    '''Zona barriera
    '''</summary>
    Public Enum ZonaBarriera As Integer
        Nullo = 0
        Rete = 1
        Montante = 2
        ReteSommita = 3
        MontanteSommita = 4
    End Enum

End Class
