' Holds the input of a retaining-wall thrust calculation and hands it on to the classes that
' compute it. The stored wall and terrain profiles, soil layers, backfill, water table, point and
' distributed loads, action coefficients, excavation depth and precision are passed unchanged, in
' one fixed order, to DatiSpinta, DatiForzePressioni or CalcolaSpintaPeggiore. Controlla checks
' profile ordering, layer data and layer intersections, and reports each problem to a listener.
' The nested classes are mutable records for options, actions, loads, layers, backfill and water
' table. Some of them also derive values: the slip-surface direction, load interpolation,
' substitution of backfill values and the water-table level.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports Ferr
Imports TipNum
Imports TipSpe


Partial Public NotInheritable Class GeoMuroSpintaCuneo
    Implements IErrAutoDiagnosi

    '''''''''''''''''''''''''''''''''''''''''''''''''''
    '' DATI MURO
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    '' DATI TERRENO
    '' profilo terreno a monte, posizionato 
    '' immediatamente a destra del muro
    '' strati
    '' riempimento
    '' falda
    '' carichi concentrati
    '' carichi distribuiti
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    '' DATI AZIONI
    '''''''''''''''''''''''''''''''''''''''''''''''''''
    '' DATI OPZIONI
    '' profondità dello scavo
    '' precisione per i controlli


    Public Function CalcolaSpinta(ByVal yssc As Double, ByVal ts As TipoSpinta, ByVal di As Double) As DatiSpinta
        ' Starts from an empty DatiSpinta and lets it fill itself; ts and di are wrapped in an
        ' OpzioniSpinta so the thrust type and the extra slip-surface tilt travel together.
        Dim sptt As New DatiSpinta
        Dim spto As New OpzioniSpinta(ts, di)
        ' Argument order matters: every stored input goes first, then yssc as received, then the
        ' options, then the shared precision used for geometric tolerances.
        sptt.CalcolaSpinta(m_prf_mur, m_prf_ter, m_str_ds, m_str_dr, m_fal_df, m_car_co, m_car_di, m_daz, m_prof, yssc, spto, m_prec)
        Return sptt
    End Function

    ''' <summary>
    ''' Unlike CalcolaSpinta, no tilt offset is taken and ts goes through as a bare value, because
    ''' CalcolaSpintaPeggiore itself builds whatever options it needs.
    ''' </summary>
    Public Function CalcolaSpintaMinMax(ByVal yssc As Double, ByVal ts As TipoSpinta) As DatiSpinta
        Return CalcolaSpintaPeggiore(m_prf_mur, m_prf_ter, m_str_ds, m_str_dr, m_fal_df, m_car_co, m_car_di, m_daz, m_prof, yssc, ts, m_prec)
    End Function

    ''' <summary>
    ''' Shortcut with di = 0; VersoreSuperficie adds di to the angle, so zero leaves the slip
    ''' surface at its base inclination.
    ''' </summary>
    Public Function CalcolaForzeEPressioni(ByVal dmax As Double, ByVal ts As TipoSpinta) As DatiForzePressioni
        Return CalcolaForzeEPressioni(dmax, ts, 0)
    End Function

    Public Function CalcolaForzeEPressioni(ByVal dmax As Double, ByVal ts As TipoSpinta, ByVal di As Double) As DatiForzePressioni
        Dim spto As New OpzioniSpinta(ts, di)
        ' The result is computed entirely inside the DatiForzePressioni constructor from the
        ' stored inputs plus dmax and the options.
        Return New DatiForzePressioni(m_prf_mur, m_prf_ter, m_str_ds, m_str_dr, m_fal_df, m_car_co, m_car_di, m_daz, m_prof, dmax, spto, m_prec)
    End Function

    Public Function CalcolaForzeEPressioniMinMax(ByVal dmax As Double, ByVal ts As TipoSpinta) As DatiForzePressioni
        ' The min/max variant works differently: it builds an empty instance and fills it through
        ' CalcolaMinMax, passing ts directly rather than an OpzioniSpinta.
        Dim fptt As New DatiForzePressioni
        fptt.CalcolaMinMax(m_prf_mur, m_prf_ter, m_str_ds, m_str_dr, m_fal_df, m_car_co, m_car_di, m_daz, m_prof, dmax, ts, m_prec)
        Return fptt
    End Function


    ''' <summary>
    ''' Finds a point on the terrain profile tied to the last layer. It gives G2dPunto.Zero when
    ''' there is no terrain or no layer, and gives the last terrain vertex when there is only one
    ''' layer.
    ''' </summary>
    Private Function CalcolaPuntoDestraMax() As G2dPunto
        If (m_prf_ter.NumVertici <= 0) Then Return G2dPunto.Zero
        If (m_str_ds.Count <= 0) Then Return G2dPunto.Zero

        ' With a single layer, no layer boundary has to be cut, so the terrain's right end is used
        ' directly.
        If (m_str_ds.Count = 1) Then Return m_prf_ter.Vertice(m_prf_ter.NumVertici - 1)

        Dim idst_p As Integer
        Dim pums As G2dPunto
        ' Casts a ray from the last layer's origin along its direction and intersects it with the
        ' terrain profile. The returned point is whatever the call leaves in pums; the index
        ' written to idst_p is not used here.
        IntersecaProfiloTerrenoConRaggio(m_prf_ter, m_str_ds(m_str_ds.Count - 1).PuntoStrato, m_str_ds(m_str_ds.Count - 1).VettoreStrato, pums, idst_p, m_prec)

        Return pums
    End Function


    ''' <summary>
    ''' Overload without a listener: it wraps the checks in a new ErrAscoltaEccezione so that
    ''' callers of the plain interface still get the same validation.
    ''' </summary>
    Public Function Controlla() As Integer Implements IErrAutoDiagnosi.Controlla
        Dim aee As New ErrAscoltaEccezione
        Return Controlla(aee)
    End Function

    Public Function Controlla(ByVal aee As IErrAscoltatoreEsteso) As Integer Implements IErrAutoDiagnosi.Controlla
        ' The error count before the checks is saved so that the result counts only this call's
        ' errors. For example, a listener already holding 3 errors that gains 2 more gives a
        ' return of 2.
        Dim m_err As Integer = aee.NumeroErrori
        '' controllo per numero minimo di punti di definizione del profilo del muro e del terreno
        If (m_prf_mur.NumVertici <= 1) Then
            aee.Errore("Il profilo del muro contiene meno di 2 punti.", Err.LivelloErrore.Critico)
        End If
        If (m_prf_ter.NumVertici <= 1) Then
            aee.Errore("Il profilo del terreno contiene meno di 2 punti.", Err.LivelloErrore.Critico)
        End If
        '' controllo per ordinamenti y e x punti profilo muro e terreno
        For i As Integer = 0 To m_prf_mur.NumVertici - 2
            ' The wall profile must have non-increasing y from one vertex to the next. Equal y
            ' passes because the test is strict, and only the first violation is reported because
            ' of Exit For. With 0 or 1 vertices the loop runs zero times.
            If (m_prf_mur.Vertice(i).y < m_prf_mur.Vertice(i + 1).y) Then
                aee.Errore("I punti del profilo del muro non sono ordinati secondo y decrescente.", Err.LivelloErrore.Critico)
                Exit For
            End If
        Next i
        For i As Integer = 0 To m_prf_ter.NumVertici - 2
            ' The terrain profile must have non-decreasing x; as with the wall, only the first
            ' out-of-order pair is reported.
            If (m_prf_ter.Vertice(i).x > m_prf_ter.Vertice(i + 1).x) Then
                aee.Errore("I punti del profilo del terreno non sono ordinati secondo x crescente.", Err.LivelloErrore.Critico)
                Exit For
            End If
        Next i
        '' controllo per presenza dei dati per i terreni
        If (m_str_ds.Count <= 0) Then
            aee.Errore("Non sono definiti dati per il terreno.", Err.LivelloErrore.Critico)
        End If
        '' controllo quota minimo deltay di input e profilo terreno a valle
        For i As Integer = 0 To m_str_ds.Count - 1
            ' The check is skipped when the terrain has no vertices, so Vertice(0) is never read
            ' on an empty profile. Each offending layer adds its own error, numbered from 1.
            If (m_prf_ter.NumVertici > 0) Then
                ' A layer origin must not be higher than the first terrain vertex. For example, an
                ' origin at y = 3 against a first vertex at y = 2 is an error.
                If (m_str_ds(i).PuntoStrato.y > m_prf_ter.Vertice(0).y) Then
                    aee.Errore(String.Format("Quota inferiore del punto di origine dello strato {0} superiore al profilo del terreno.", i + 1), Err.LivelloErrore.Critico)
                End If
            End If
        Next
        '' controllo ordinamento punti di origine dei terreni
        For i As Integer = 0 To m_str_ds.Count - 2
            ' Layer origins must have non-increasing y in list order. Equal heights are accepted,
            ' and one error is enough to stop the loop.
            If (m_str_ds(i).PuntoStrato.y < m_str_ds(i + 1).PuntoStrato.y) Then
                aee.Errore("I punti di origine degli strati non sono ordinati secondo y decrescente.", Err.LivelloErrore.Critico)
                Exit For
            End If
        Next
        '' controllo intersezioni
        Dim pts As G2dPunto
        ' The intersection test needs at least two layers. The loop pairs layer i with layer i+1
        ' starting from i = 1, so with exactly two layers it runs zero times.
        If (m_str_ds.Count > 1) Then
            Dim ptdx As G2dPunto = CalcolaPuntoDestraMax()
            For i As Integer = 1 To m_str_ds.Count - 2
                ' A nonzero return from IntersecaRaggi is taken as a crossing of the two layer
                ' rays. The message numbers the layers from 1, so i = 1 is reported as layers 2
                ' and 3.
                If G2d.IntersecaRaggi(m_str_ds(i).PuntoStrato, m_str_ds(i).VettoreStrato, m_str_ds(i + 1).PuntoStrato, m_str_ds(i + 1).VettoreStrato, pts) <> 0 Then
                    aee.Errore(String.Format("Intersezione tra gli strati {0} e {1}.", i + 1, i + 2), Err.LivelloErrore.Critico)
                End If
            Next i
        End If

        ' Returns only the errors added during this call, as the count saved at the start is
        ' subtracted.
        Return aee.NumeroErrori - m_err
    End Function


    ''' <summary>
    ''' opzioni per il calcolo della spinta
    ''' </summary>
    Public NotInheritable Class OpzioniSpinta

        '' angolo minimo della superficie di scorrimento
        Private Const m_prec As Double = 0.00000001
        '' tipo di spinta
        Private m_ts As TipoSpinta
        '' variazione di inclinazione della superficie di scorrimento
        Private m_di As Double

        Public Sub New()
            ' Default options: active thrust and no extra tilt of the slip surface.
            m_ts = TipoSpinta.Attiva
            m_di = 0
        End Sub

        Public Sub New(ByVal ts As TipoSpinta, ByVal di As Double)
            m_ts = ts
            m_di = di
        End Sub

        Public Property Spinta() As TipoSpinta
            Get
                Return m_ts
            End Get
            Set(ByVal value As TipoSpinta)
                m_ts = value
            End Set
        End Property

        Public Property DeltaInclinazione() As Double
            Get
                Return m_di
            End Get
            Set(ByVal value As Double)
                m_di = value
            End Set
        End Property

        '' versore della superficie di scorrimento
        Friend Function VersoreSuperficie(ByVal fi As Double) As G2dVettore
            ' Works in degrees: it starts from 45, adds half of fi for active thrust, subtracts it
            ' for passive, and leaves it for any other type. fi must therefore be in degrees,
            ' since conversion happens only after the sum.
            Dim ang As Double = 45
            Select Case m_ts
                Case TipoSpinta.Attiva
                    ang += 0.5 * fi
                Case TipoSpinta.Passiva
                    ang -= 0.5 * fi
            End Select
            ' The user tilt is applied after the thrust-type term. For example, active with fi =
            ' 30 and di = 5 gives 45 + 15 + 5 = 65 degrees.
            ang += m_di
            ' The clamp keeps the angle strictly between 0 and 90 degrees. For example, passive
            ' with fi = 30 and di = -40 gives -10, which becomes 1e-8; an angle of 95 becomes
            ' 89.99999999.
            ang = Math.Max(ang, m_prec)
            ang = Math.Min(ang, 89.99999999)
            ang *= Math.PI / 180
            Dim vrs As New G2dVettore(1, 0)
            ' The result is the unit x vector rotated by the clamped angle, so its length stays 1
            ' and only its direction depends on the inputs.
            vrs.Ruota(ang)
            Return vrs
        End Function

    End Class


    ''' <summary>
    ''' coefficienti delle azioni e dati del sisma
    ''' </summary>
    Public NotInheritable Class DatiAzioni

        '' coefficienti terreno e falda per il cuneo
        Private m_ctcst As Double
        Private m_ctcsi As Double
        Private m_cfcst As Double
        Private m_cfcsi As Double
        '' coefficienti terreno e falda per la mensola
        Private m_ctmst As Double
        Private m_ctmsi As Double
        Private m_cfmst As Double
        Private m_cfmsi As Double
        '' sisma
        Private m_att As Boolean
        Private m_kh As Double
        Private m_kv As Double

        Public Sub New()
            ' Default actions: seismic effect off, with both seismic coefficients at zero.
            Me.New(False, 0, 0)
        End Sub

        ''' <summary>
        ''' All eight soil and water coefficients, for wedge and cantilever in static and seismic
        ''' cases, start at 1 whatever seismic arguments are given; only the seismic flag and kh, kv
        ''' come from the caller.
        ''' </summary>
        Public Sub New(ByVal att As Boolean, ByVal ckh As Double, ByVal ckv As Double)
            m_ctcst = 1
            m_ctcsi = 1
            m_cfcst = 1
            m_cfcsi = 1
            m_ctmst = 1
            m_ctmsi = 1
            m_cfmst = 1
            m_cfmsi = 1
            m_att = att
            m_kh = ckh
            m_kv = ckv
        End Sub

        Public Property CoefficienteTerrenoCuneoStatico() As Double
            Get
                Return m_ctcst
            End Get
            Set(ByVal value As Double)
                m_ctcst = value
            End Set
        End Property

        Public Property CoefficienteTerrenoCuneoSismico() As Double
            Get
                Return m_ctcsi
            End Get
            Set(ByVal value As Double)
                m_ctcsi = value
            End Set
        End Property

        Public Property CoefficienteFaldaCuneoStatico() As Double
            Get
                Return m_cfcst
            End Get
            Set(ByVal value As Double)
                m_cfcst = value
            End Set
        End Property

        Public Property CoefficienteFaldaCuneoSismico() As Double
            Get
                Return m_cfcsi
            End Get
            Set(ByVal value As Double)
                m_cfcsi = value
            End Set
        End Property

        Public Property CoefficienteTerrenoMensolaStatico() As Double
            Get
                Return m_ctmst
            End Get
            Set(ByVal value As Double)
                m_ctmst = value
            End Set
        End Property

        Public Property CoefficienteTerrenoMensolaSismico() As Double
            Get
                Return m_ctmsi
            End Get
            Set(ByVal value As Double)
                m_ctmsi = value
            End Set
        End Property

        Public Property CoefficienteFaldaMensolaStatico() As Double
            Get
                Return m_cfmst
            End Get
            Set(ByVal value As Double)
                m_cfmst = value
            End Set
        End Property

        Public Property CoefficienteFaldaMensolaSismico() As Double
            Get
                Return m_cfmsi
            End Get
            Set(ByVal value As Double)
                m_cfmsi = value
            End Set
        End Property

        Public Property SismaAttivo() As Boolean
            Get
                Return m_att
            End Get
            Set(ByVal value As Boolean)
                m_att = value
            End Set
        End Property

        Public Property SismaKh() As Double
            Get
                Return m_kh
            End Get
            Set(ByVal value As Double)
                m_kh = value
            End Set
        End Property

        Public Property SismaKv() As Double
            Get
                Return m_kv
            End Get
            Set(ByVal value As Double)
                m_kv = value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' carico concentrato
    ''' </summary>
    Public NotInheritable Class DatiCaricoConcentrato

        Private m_p As G2dPunto
        Private m_f As G2dVettore
        Private m_csct As Double
        Private m_csci As Double
        Private m_csmt As Double
        Private m_csmi As Double

        Public Sub New()
            ' Default point load: zero application point and zero force, with all four
            ' coefficients at 1 through the chained constructor.
            Me.New(G2dPunto.Zero, G2dVettore.Zero)
        End Sub

        Public Sub New(ByVal p As G2dPunto, ByVal f As G2dVettore)
            ' Without explicit coefficients, all four (wedge and cantilever, static and seismic)
            ' are set to 1.
            Me.New(p, f, 1, 1, 1, 1)
        End Sub

        Public Sub New(ByVal p As G2dPunto, ByVal f As G2dVettore, ByVal csct As Double, ByVal csci As Double, ByVal csmt As Double, ByVal csmi As Double)
            m_p = p
            m_f = f
            m_csct = csct
            m_csci = csci
            m_csmt = csmt
            m_csmi = csmi
        End Sub

        Public Property Punto() As G2dPunto
            Get
                Return m_p
            End Get
            Set(ByVal value As G2dPunto)
                m_p = value
            End Set
        End Property

        Public Property Forza() As G2dVettore
            Get
                Return m_f
            End Get
            Set(ByVal value As G2dVettore)
                m_f = value
            End Set
        End Property

        Public Property CoefficienteCuneoStatico() As Double
            Get
                Return m_csct
            End Get
            Set(ByVal value As Double)
                m_csct = value
            End Set
        End Property

        Public Property CoefficienteCuneoSismico() As Double
            Get
                Return m_csci
            End Get
            Set(ByVal value As Double)
                m_csci = value
            End Set
        End Property

        Public Property CoefficienteMensolaStatico() As Double
            Get
                Return m_csmt
            End Get
            Set(ByVal value As Double)
                m_csmt = value
            End Set
        End Property

        Public Property CoefficienteMensolaSismico() As Double
            Get
                Return m_csmi
            End Get
            Set(ByVal value As Double)
                m_csmi = value
            End Set
        End Property

    End Class


    ''' <summary>
    ''' carico distribuito
    ''' </summary>
    Partial Public NotInheritable Class DatiCaricoDistribuito

        Private m_p0 As G2dPunto
        Private m_p1 As G2dPunto
        Private m_f0 As G2dVettore
        Private m_f1 As G2dVettore
        Private m_csct As Double
        Private m_csci As Double
        Private m_csmt As Double
        Private m_csmi As Double
        '' passo di suddivisione
        Private Const m_ps As Double = 2
        '' carichi concentrati equivalenti
        Private m_sc As G2dVettApp() = New G2dVettApp() {}

        Public Sub New()
            Me.New(G2dPunto.Zero, G2dVettore.Zero, G2dPunto.Zero, G2dVettore.Zero)
        End Sub

        Public Sub New(ByVal p0 As G2dPunto, ByVal f0 As G2dVettore, ByVal p1 As G2dPunto, ByVal f1 As G2dVettore)
            Me.New(p0, f0, p1, f1, 1, 1, 1, 1)
        End Sub

        ''' <summary>
        ''' Scomponi is called last, after every field is assigned, so the equivalent point loads
        ''' are available from the moment of construction.
        ''' </summary>
        Public Sub New(ByVal p0 As G2dPunto, ByVal f0 As G2dVettore, ByVal p1 As G2dPunto, ByVal f1 As G2dVettore, _
                       ByVal csct As Double, ByVal csci As Double, ByVal csmt As Double, ByVal csmi As Double)
            m_p0 = p0
            m_f0 = f0
            m_p1 = p1
            m_f1 = f1
            m_csct = csct
            m_csci = csci
            m_csmt = csmt
            m_csmi = csmi
            ' m_sc starts as an empty array and is replaced here; CarichiEquivalenti therefore
            ' never returns Nothing.
            m_sc = Scomponi()
        End Sub

        Public Property Punto0() As G2dPunto
            Get
                Return m_p0
            End Get
            Set(ByVal value As G2dPunto)
                ' The equivalent loads are rebuilt only when an end point or end force actually
                ' changes. Assigning the same value costs nothing, and the coefficient setters
                ' never trigger a rebuild.
                If m_p0 <> value Then
                    m_p0 = value
                    m_sc = Scomponi()
                End If
            End Set
        End Property

        Public Property Forza0() As G2dVettore
            Get
                Return m_f0
            End Get
            Set(ByVal value As G2dVettore)
                If m_f0 <> value Then
                    m_f0 = value
                    m_sc = Scomponi()
                End If
            End Set
        End Property

        Public Property Punto1() As G2dPunto
            Get
                Return m_p1
            End Get
            Set(ByVal value As G2dPunto)
                If m_p1 <> value Then
                    m_p1 = value
                    m_sc = Scomponi()
                End If
            End Set
        End Property

        Public Property Forza1() As G2dVettore
            Get
                Return m_f1
            End Get
            Set(ByVal value As G2dVettore)
                If m_f1 <> value Then
                    m_f1 = value
                    m_sc = Scomponi()
                End If
            End Set
        End Property

        Public Property CoefficienteCuneoStatico() As Double
            Get
                Return m_csct
            End Get
            Set(ByVal value As Double)
                m_csct = value
            End Set
        End Property

        Public Property CoefficienteCuneoSismico() As Double
            Get
                Return m_csci
            End Get
            Set(ByVal value As Double)
                m_csci = value
            End Set
        End Property

        Public Property CoefficienteMensolaStatico() As Double
            Get
                Return m_csmt
            End Get
            Set(ByVal value As Double)
                m_csmt = value
            End Set
        End Property

        Public Property CoefficienteMensolaSismico() As Double
            Get
                Return m_csmi
            End Get
            Set(ByVal value As Double)
                m_csmi = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored array itself, so changes made to its elements by a caller are seen by
        ''' this object until the next rebuild.
        ''' </summary>
        Friend ReadOnly Property CarichiEquivalenti() As G2dVettApp()
            Get
                Return m_sc
            End Get
        End Property

        '' forza nel punto di ascissa s lungo il carico
        Private Function Forza(ByVal s As Double) As G2dVettApp
            ' Linear interpolation between the two ends, with s = 0 at end 0 and s = 1 at end 1.
            ' For example, with p0 = (0,0), p1 = (4,0), f0 = (0,-10) and f1 = (0,-20), s = 0.25
            ' gives point (1,0) and force (0,-12.5).
            Return New G2dVettApp With {.Punto = m_p0 + s * (m_p1 - m_p0), .Vettore = m_f0 + s * (m_f1 - m_f0)}
        End Function

        '' lunghezza del carico
        Private Function Lunghezza() As Double
            ' Straight-line distance between the two end points, independent of the forces.
            Return G2d.DistanzaPuntoPunto(m_p0, m_p1)
        End Function

    End Class


    ''' <summary>
    ''' dati di uno strato di terreno
    ''' </summary>
    Public NotInheritable Class DatiStrato

        Private m_pts As G2dPunto
        Private m_vts As G2dVettore
        Private m_fi As Double
        Private m_coe As Double
        Private m_dmt As Double
        Private m_amt As Double
        Private m_dtt As Double
        Private m_att As Double
        Private m_gd As Double
        Private m_gt As Double

        Public Sub New()
            ' Default layer: origin at the zero point with direction along x; the numeric
            ' parameters take the listed defaults in constructor order.
            Me.New(G2dPunto.Zero, G2dVettore.VersoreIx, 34, 0, 22, 0, 22, 0, 0.00186, 0.00215)
        End Sub

        Public Sub New(ByVal pts As G2dPunto, ByVal vts As G2dVettore, ByVal fi As Double, ByVal coe As Double, ByVal dmt As Double, ByVal amt As Double, _
                       ByVal dtt As Double, ByVal att As Double, ByVal gd As Double, ByVal gt As Double)
            m_pts = pts
            m_vts = vts
            m_fi = fi
            m_coe = coe
            m_dmt = dmt
            m_amt = amt
            m_dtt = dtt
            m_att = att
            m_gd = gd
            m_gt = gt
        End Sub

        Public Property PuntoStrato() As G2dPunto
            Get
                Return m_pts
            End Get
            Set(ByVal value As G2dPunto)
                m_pts = value
            End Set
        End Property

        Public Property VettoreStrato() As G2dVettore
            Get
                Return m_vts
            End Get
            Set(ByVal value As G2dVettore)
                m_vts = value
            End Set
        End Property

        Public Property Fi() As Double
            Get
                Return m_fi
            End Get
            Set(ByVal value As Double)
                m_fi = value
            End Set
        End Property

        Public Property Coe() As Double
            Get
                Return m_coe
            End Get
            Set(ByVal value As Double)
                m_coe = value
            End Set
        End Property

        Public Property DeltaMurTer() As Double
            Get
                Return m_dmt
            End Get
            Set(ByVal value As Double)
                m_dmt = value
            End Set
        End Property

        Public Property AdMurTer() As Double
            Get
                Return m_amt
            End Get
            Set(ByVal value As Double)
                m_amt = value
            End Set
        End Property

        Public Property DeltaTerTer() As Double
            Get
                Return m_dtt
            End Get
            Set(ByVal value As Double)
                m_dtt = value
            End Set
        End Property

        Public Property AdTerTer() As Double
            Get
                Return m_att
            End Get
            Set(ByVal value As Double)
                m_att = value
            End Set
        End Property

        Public Property Gd() As Double
            Get
                Return m_gd
            End Get
            Set(ByVal value As Double)
                m_gd = value
            End Set
        End Property

        Public Property Gt() As Double
            Get
                Return m_gt
            End Get
            Set(ByVal value As Double)
                m_gt = value
            End Set
        End Property

        Friend Function FiRadianti() As Double
            ' Angles are stored in degrees and converted on request. For example, 30 degrees gives
            ' about 0.5236 radians.
            Return m_fi * Math.PI / 180
        End Function

        Friend Function DeltaMurTerRadianti() As Double
            Return m_dmt * Math.PI / 180
        End Function

        Friend Function DeltaTerTerRadianti() As Double
            Return m_dtt * Math.PI / 180
        End Function

    End Class


    ''' <summary>
    ''' dati del riempimento a tergo del muro
    ''' </summary>
    Public NotInheritable Class DatiRiempimento

        Private m_atv As Boolean
        Private m_x As Double
        Private m_fi As Double
        Private m_coe As Double
        Private m_dmt As Double
        Private m_amt As Double
        Private m_dtt As Double
        Private m_att As Double
        Private m_gd As Double
        Private m_gt As Double

        Public Sub New()
            ' Default backfill is inactive, so every Sostituisci function returns its input until
            ' Attivo is set.
            Me.New(False, 0, 34, 0, 22, 0, 22, 0, 0.00186, 0.00215)
        End Sub

        Public Sub New(ByVal atv As Boolean, ByVal x As Double, ByVal fi As Double, ByVal coe As Double, ByVal dmt As Double, ByVal amt As Double, _
                       ByVal dtt As Double, ByVal att As Double, ByVal gd As Double, ByVal gt As Double)
            m_atv = atv
            m_x = x
            m_fi = fi
            m_coe = coe
            m_dmt = dmt
            m_amt = amt
            m_dtt = dtt
            m_att = att
            m_gd = gd
            m_gt = gt
        End Sub

        Public Property Attivo() As Boolean
            Get
                Return m_atv
            End Get
            Set(ByVal value As Boolean)
                m_atv = value
            End Set
        End Property

        Public Property X() As Double
            Get
                Return m_x
            End Get
            Set(ByVal value As Double)
                m_x = value
            End Set
        End Property

        Public Property Fi() As Double
            Get
                Return m_fi
            End Get
            Set(ByVal value As Double)
                m_fi = value
            End Set
        End Property

        Public Property Coe() As Double
            Get
                Return m_coe
            End Get
            Set(ByVal value As Double)
                m_coe = value
            End Set
        End Property

        Public Property DeltaMurTer() As Double
            Get
                Return m_dmt
            End Get
            Set(ByVal value As Double)
                m_dmt = value
            End Set
        End Property

        Public Property AdMurTer() As Double
            Get
                Return m_amt
            End Get
            Set(ByVal value As Double)
                m_amt = value
            End Set
        End Property

        Public Property DeltaTerTer() As Double
            Get
                Return m_dtt
            End Get
            Set(ByVal value As Double)
                m_dtt = value
            End Set
        End Property

        Public Property AdTerTer() As Double
            Get
                Return m_att
            End Get
            Set(ByVal value As Double)
                m_att = value
            End Set
        End Property

        Public Property Gd() As Double
            Get
                Return m_gd
            End Get
            Set(ByVal value As Double)
                m_gd = value
            End Set
        End Property

        Public Property Gt() As Double
            Get
                Return m_gt
            End Get
            Set(ByVal value As Double)
                m_gt = value
            End Set
        End Property

        '' sostituzione dei valori del terreno con quelli del riempimento
        Friend Function SostituisciFiRadianti(ByVal fi As Double, ByVal x As Double) As Double
            ' The backfill value replaces the layer value only when the backfill is active and x
            ' lies strictly left of the backfill limit. For example, with X = 2, x = 1.5 uses
            ' backfill and x = 2 keeps the layer value.
            If Not m_atv Then Return fi
            If x >= m_x Then Return fi
            ' Only the backfill angle is converted here, while a passed-through fi is returned as
            ' is, so callers must pass fi already in radians for both branches to agree.
            Return m_fi * Math.PI / 180
        End Function

        ''' <summary>
        ''' Same rule as the angle version, but with no unit conversion because cohesion is returned
        ''' as stored.
        ''' </summary>
        Friend Function SostituisciCoe(ByVal coe As Double, ByVal x As Double) As Double
            If Not m_atv Then Return coe
            If x >= m_x Then Return coe
            Return m_coe
        End Function

        Friend Function SostituisciDeltaMurTerRadianti(ByVal dmt As Double, ByVal x As Double) As Double
            If Not m_atv Then Return dmt
            If x >= m_x Then Return dmt
            ' Degree-to-radian conversion applies only to the backfill angle; the incoming dmt is
            ' expected in radians.
            Return m_dmt * Math.PI / 180
        End Function

        Friend Function SostituisciAdMurTer(ByVal admt As Double, ByVal x As Double) As Double
            If Not m_atv Then Return admt
            If x >= m_x Then Return admt
            Return m_amt
        End Function

        Friend Function SostituisciDeltaTerTerRadianti(ByVal dtt As Double, ByVal x As Double) As Double
            If Not m_atv Then Return dtt
            If x >= m_x Then Return dtt
            ' As with the other angle substitutions, the incoming dtt is expected in radians and
            ' the backfill value is converted from degrees.
            Return m_dtt * Math.PI / 180
        End Function

        Friend Function SostituisciAdTerTer(ByVal adtt As Double, ByVal x As Double) As Double
            If Not m_atv Then Return adtt
            If x >= m_x Then Return adtt
            Return m_att
        End Function

        Friend Function SostituisciGd(ByVal gd As Double, ByVal x As Double) As Double
            If Not m_atv Then Return gd
            If x >= m_x Then Return gd
            Return m_gd
        End Function

        Friend Function SostituisciGt(ByVal gt As Double, ByVal x As Double) As Double
            If Not m_atv Then Return gt
            If x >= m_x Then Return gt
            Return m_gt
        End Function

    End Class


    ''' <summary>
    ''' dati della falda
    ''' </summary>
    Public NotInheritable Class DatiFalda

        Private m_at As Boolean
        Private m_pt As G2dPunto
        Private m_vt As G2dVettore
        Private m_gw As Double

        Public Sub New()
            ' Default water table: inactive, at the zero point, with the listed unit weight.
            Me.New(False, G2dPunto.Zero, 0.000981)
        End Sub

        Public Sub New(ByVal at As Boolean, ByVal pt As G2dPunto, ByVal gw As Double)
            m_at = at
            m_pt = pt
            ' The direction is always set to the horizontal unit vector at construction; a sloping
            ' water table needs VettoreFalda to be set afterwards.
            m_vt = G2dVettore.VersoreIx
            m_gw = gw
        End Sub

        Public Property Attiva() As Boolean
            Get
                Return m_at
            End Get
            Set(ByVal value As Boolean)
                m_at = value
            End Set
        End Property

        Public Property PuntoFalda() As G2dPunto
            Get
                Return m_pt
            End Get
            Set(ByVal value As G2dPunto)
                m_pt = value
            End Set
        End Property

        Public Property VettoreFalda() As G2dVettore
            Get
                Return m_vt
            End Get
            Set(ByVal value As G2dVettore)
                m_vt = value
            End Set
        End Property

        Public Property Gw() As Double
            Get
                Return m_gw
            End Get
            Set(ByVal value As Double)
                m_gw = value
            End Set
        End Property

        '' quota della falda all'ascissa x
        Public Function Quota(ByVal x As Double) As Double
            ' Evaluates the straight line through PuntoFalda with slope v/u. For example, a point
            ' (0,5), a direction (2,1) and x = 4 give 5 + 4·0.5 = 7.
            Dim qt As Double = m_pt.y
            ' A direction with zero horizontal component would divide by zero, so the level then
            ' stays at the point's y whatever x is.
            If Math.Abs(m_vt.u) > 0 Then
                qt += (x - m_pt.x) * m_vt.v / m_vt.u
            End If
            Return qt
        End Function

    End Class

End Class
