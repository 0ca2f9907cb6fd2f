' Holds the input data for a slope-stability analysis in nested classes: anchors or nails, piles,
' partial coefficients with seismic parameters, concentrated and distributed loads, candidate
' circular surfaces, their constraints, and the discretisation polygons. Most members just store
' values, but some values are derived. The anchor's midpoint and grouted length are computed on
' every read. The distributed load's equivalent loads are rebuilt when its geometry changes. A
' polygon's centroid, area and material are fixed when it is constructed. DatiSuperfici owns one
' centre grid, one free-surface list and one constraint set: the grid yields centre/radius pairs
' through Superficie, the same kind of pair that DatiVincoliSuperfici.Verifica accepts or rejects.
Partial Public NotInheritable Class GeoStabilitaPendioStrisce


    ''' <summary>
    ''' Dati dei tiranti / chiodi
    ''' </summary>
    Partial Public NotInheritable Class DatiTirante
        Public Property P0() As G2dPunto
            Get
                Return m_pt0
            End Get
            Set(ByVal value As G2dPunto)
                m_pt0 = value
            End Set
        End Property
        Public Property P1() As G2dPunto
            Get
                Return m_pt1
            End Get
            Set(ByVal value As G2dPunto)
                m_pt1 = value
            End Set
        End Property
        ''' <summary>
        ''' Point on the segment P0–P1 at distance LunghezzaLibera from P0. The vector from P0 to P1
        ''' gets the free length as its modulus and is added to P0. Example: P0 (0,0), P1 (10,0),
        ''' free length 4 gives (4,0). It is computed on each read, so it follows later changes to
        ''' P0, P1 or LunghezzaLibera.
        ''' </summary>
        Public ReadOnly Property Pmed() As G2dPunto
            Get
                Dim v As New G2dVettore(m_pt0, m_pt1)
                v.Modulo = LunghezzaLibera
                Return m_pt0 + v
            End Get
        End Property
        ''' <summary>
        ''' Recomputed on each read from the current endpoints, so it is never stored and cannot go
        ''' stale.
        ''' </summary>
        Public ReadOnly Property Lunghezza() As Double
            Get
                Return G2d.DistanzaPuntoPunto(m_pt0, m_pt1)
            End Get
        End Property
        Public Property LunghezzaLibera() As Double
            Get
                Return m_llb
            End Get
            Set(ByVal value As Double)
                m_llb = value
            End Set
        End Property
        ''' <summary>
        ''' Total length minus free length, clamped at zero. Example: total 10 and free 4 give 6; a
        ''' free length of 12 gives 0 rather than -2.
        ''' </summary>
        Public ReadOnly Property LunghezzaIniettata() As Double
            Get
                Dim ldd As Double = G2d.DistanzaPuntoPunto(m_pt0, m_pt1)
                Return System.Math.Max(ldd - m_llb, 0)
            End Get
        End Property
        Public Property Interasse() As Double
            Get
                Return m_int
            End Get
            Set(ByVal value As Double)
                m_int = value
            End Set
        End Property
        Public Property ResTrazione() As Double
            Get
                Return m_rtme
            End Get
            Set(ByVal value As Double)
                m_rtme = value
            End Set
        End Property
        Public Property ResSfilamento() As Double
            Get
                Return m_rtsg
            End Get
            Set(ByVal value As Double)
                m_rtsg = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' Dati dei pali
    ''' </summary>
    Public NotInheritable Class DatiPalo
        Private m_pt0 As G2dPunto
        Private m_pt1 As G2dPunto
        Private m_dp As Double
        Private m_int As Double
        Private m_ea As Double
        ''' <summary>
        ''' Default pile: both endpoints at the zero point, diameter 0 and spacing 500;
        ''' ReazioneStruttura starts at 0 in every constructor.
        ''' </summary>
        Public Sub New()
            MyClass.New(G2dPunto.Zero, G2dPunto.Zero, 0, 500)
        End Sub
        Public Sub New(ByVal pt0 As G2dPunto, ByVal pt1 As G2dPunto, ByVal dp As Double, ByVal int As Double)
            m_pt0 = pt0
            m_pt1 = pt1
            m_dp = dp
            m_int = int
            m_ea = 0
        End Sub
        Public Property P0() As G2dPunto
            Get
                Return m_pt0
            End Get
            Set(ByVal value As G2dPunto)
                m_pt0 = value
            End Set
        End Property
        Public Property P1() As G2dPunto
            Get
                Return m_pt1
            End Get
            Set(ByVal value As G2dPunto)
                m_pt1 = value
            End Set
        End Property
        ''' <summary>
        ''' Distance between P0 and P1, computed on each read; it is 0 for the default pile, whose
        ''' two endpoints coincide.
        ''' </summary>
        Public ReadOnly Property Lunghezza() As Double
            Get
                Return G2d.DistanzaPuntoPunto(m_pt0, m_pt1)
            End Get
        End Property
        Public Property Diametro() As Double
            Get
                Return m_dp
            End Get
            Set(ByVal value As Double)
                m_dp = value
            End Set
        End Property
        Public Property Interasse() As Double
            Get
                Return m_int
            End Get
            Set(ByVal value As Double)
                m_int = value
            End Set
        End Property
        ''' <summary>
        ''' Not taken by any constructor; it can only be set after construction, and it starts at 0.
        ''' </summary>
        Public Property ReazioneStruttura() As Double
            Get
                Return m_ea
            End Get
            Set(ByVal value As Double)
                m_ea = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Dati delle azioni e dei coefficienti parziali
    ''' </summary>
    Public NotInheritable Class DatiAzioni
        ''' <summary>
        ''' All four partial coefficients start at 1, so an object built with either constructor
        ''' leaves soil and water actions unscaled until they are set.
        ''' </summary>
        Private m_ctcst As Double = 1
        Private m_ctcsi As Double = 1
        Private m_cfcst As Double = 1
        Private m_cfcsi As Double = 1
        Private m_att As Boolean
        Private m_kh As Double
        Private m_kv As Double
        ''' <summary>
        ''' Default actions: seismic action off, with both seismic coefficients at 0.
        ''' </summary>
        Public Sub New()
            MyClass.New(False, 0, 0)
        End Sub
        ''' <summary>
        ''' Only the seismic switch and the two coefficients are taken here; the partial
        ''' coefficients keep their initial value of 1.
        ''' </summary>
        Public Sub New(ByVal att As Boolean, ByVal ckh As Double, ByVal ckv As Double)
            m_att = att
            m_kh = ckh
            m_kv = ckv
        End Sub
        Public Property CoefficienteTerrenoStatico() As Double
            Get
                Return m_ctcst
            End Get
            Set(ByVal value As Double)
                m_ctcst = value
            End Set
        End Property
        Public Property CoefficienteTerrenoSismico() As Double
            Get
                Return m_ctcsi
            End Get
            Set(ByVal value As Double)
                m_ctcsi = value
            End Set
        End Property
        Public Property CoefficienteFaldaStatico() As Double
            Get
                Return m_cfcst
            End Get
            Set(ByVal value As Double)
                m_cfcst = value
            End Set
        End Property
        Public Property CoefficienteFaldaSismico() As Double
            Get
                Return m_cfcsi
            End Get
            Set(ByVal value As Double)
                m_cfcsi = value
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
    ''' Dati del carico concentrato
    ''' </summary>
    Public NotInheritable Class DatiCaricoConcentrato
        Private m_p As G2dPunto
        Private m_f As G2dVettore
        Private m_cst As Double
        Private m_csi As Double
        ''' <summary>
        ''' Default load: zero force applied at the zero point, with both coefficients at 1 through
        ''' the chained constructor.
        ''' </summary>
        Public Sub New()
            MyClass.New(G2dPunto.Zero, G2dVettore.Zero)
        End Sub
        ''' <summary>
        ''' Chains to the full constructor with static and seismic coefficients equal to 1.
        ''' </summary>
        Public Sub New(ByVal p As G2dPunto, ByVal f As G2dVettore)
            MyClass.New(p, f, 1, 1)
        End Sub
        Public Sub New(ByVal p As G2dPunto, ByVal f As G2dVettore, ByVal cst As Double, ByVal csi As Double)
            m_p = p
            m_f = f
            m_cst = cst
            m_csi = csi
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
        Public Property CoefficienteStatico() As Double
            Get
                Return m_cst
            End Get
            Set(ByVal value As Double)
                m_cst = value
            End Set
        End Property
        Public Property CoefficienteSismico() As Double
            Get
                Return m_csi
            End Get
            Set(ByVal value As Double)
                m_csi = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Dati del carico distribuito
    ''' </summary>
    Partial Public NotInheritable Class DatiCaricoDistribuito
        Private m_p0 As G2dPunto
        Private m_p1 As G2dPunto
        Private m_f0 As G2dVettore
        Private m_f1 As G2dVettore
        Private m_cst As Double
        Private m_csi As Double
        Private Const m_ps As Double = 10
        ''' <summary>
        ''' Cached equivalent loads. The array starts empty and is replaced by the result of
        ''' Scomponi in the constructor and whenever an endpoint or end force changes.
        ''' </summary>
        Private m_sc() As G2dVettApp = New G2dVettApp() {}
        ''' <summary>
        ''' Default load with both points and both forces at zero; it still goes through the full
        ''' constructor, so Scomponi runs once.
        ''' </summary>
        Public Sub New()
            MyClass.New(G2dPunto.Zero, G2dVettore.Zero, G2dPunto.Zero, G2dVettore.Zero)
        End Sub
        Public Sub New(ByVal p0 As G2dPunto, ByVal f0 As G2dVettore, ByVal p1 As G2dPunto, ByVal f1 As G2dVettore)
            MyClass.New(p0, f0, p1, f1, 1, 1)
        End Sub
        ''' <summary>
        ''' The four geometric values are assigned before Scomponi runs, because Scomponi's result
        ''' is stored as the cache and must reflect them.
        ''' </summary>
        Public Sub New(ByVal p0 As G2dPunto, ByVal f0 As G2dVettore, ByVal p1 As G2dPunto, ByVal f1 As G2dVettore, ByVal cst As Double, ByVal csi As Double)
            m_p0 = p0
            m_f0 = f0
            m_p1 = p1
            m_f1 = f1
            m_cst = cst
            m_csi = csi
            m_sc = Scomponi()
        End Sub
        Public Property Punto0() As G2dPunto
            Get
                Return m_p0
            End Get
            Set(ByVal value As G2dPunto)
                ' Scomponi runs only when the value actually differs, so reassigning an equal
                ' point does not rebuild the array. The same rule applies to the other three
                ' geometric setters.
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
        ''' <summary>
        ''' Changing the coefficients does not rebuild the equivalent loads, because only points and
        ''' forces trigger Scomponi.
        ''' </summary>
        Public Property CoefficienteStatico() As Double
            Get
                Return m_cst
            End Get
            Set(ByVal value As Double)
                m_cst = value
            End Set
        End Property
        Public Property CoefficienteSismico() As Double
            Get
                Return m_csi
            End Get
            Set(ByVal value As Double)
                m_csi = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the cached array itself, not a copy, so a caller that changes its elements
        ''' changes the load's stored decomposition.
        ''' </summary>
        Friend ReadOnly Property CarichiEquivalenti() As G2dVettApp()
            Get
                Return m_sc
            End Get
        End Property

        ''' <summary>
        ''' Linear interpolation along the load at parameter s: both the application point and the
        ''' force vector are blended between end 0 and end 1. Example: s = 0.5 with forces (0,-10)
        ''' and (0,-20) gives (0,-15) at the midpoint of P0–P1; s = 0 and s = 1 give the two ends.
        ''' </summary>
        Private Function Forza(ByVal s As Double) As G2dVettApp
            Return New G2dVettApp() With {.Punto = m_p0 + s * (m_p1 - m_p0), .Vettore = m_f0 + s * (m_f1 - m_f0)}
        End Function

        Private Function Lunghezza() As Double
            Return G2d.DistanzaPuntoPunto(m_p0, m_p1)
        End Function

    End Class

    ''' <summary>
    ''' Parametri della maglia dei centri
    ''' </summary>
    Public NotInheritable Class DatiMagliaCentri
        ''' <summary>
        ''' Centres of the trial circles. Indices used by the indexer, Superficie, InserisciCentro
        ''' and EliminaCentro must be valid for this list, otherwise List raises
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Private m_cen As New List(Of G2dPunto)
        Private m_rag As Double
        Private m_npi As Integer
        Private m_pir As Double
        ''' <summary>
        ''' Default grid: initial radius 1000, 0 radius steps (so one surface per centre) and radius
        ''' increment 50.
        ''' </summary>
        Friend Sub New()
            MyClass.New(1000, 0, 50)
        End Sub
        Friend Sub New(ByVal rag As Double, ByVal npi As Integer, ByVal pir As Double)
            m_rag = rag
            m_npi = npi
            m_pir = pir
        End Sub
        Default Public Property Centro(ByVal ind As Integer) As G2dPunto
            Get
                Return m_cen(ind)
            End Get
            Set(ByVal value As G2dPunto)
                m_cen(ind) = value
            End Set
        End Property
        Public ReadOnly Property NumeroCentri() As Integer
            Get
                Return m_cen.Count
            End Get
        End Property
        Public Property RaggioIniziale() As Double
            Get
                Return m_rag
            End Get
            Set(ByVal value As Double)
                m_rag = value
            End Set
        End Property
        Public Property NumeroPassi() As Integer
            Get
                Return m_npi
            End Get
            Set(ByVal value As Integer)
                m_npi = value
            End Set
        End Property
        Public Property IncrementoRaggi() As Double
            Get
                Return m_pir
            End Get
            Set(ByVal value As Double)
                m_pir = value
            End Set
        End Property
        ''' <summary>
        ''' One more than the step count, because the initial radius itself counts as a surface.
        ''' Example: 3 steps give radii for isup 0 to 3, which makes 4 surfaces per centre.
        ''' </summary>
        Friend ReadOnly Property NumeroSuperfici() As Integer
            Get
                Return m_npi + 1
            End Get
        End Property
        Public Sub AggiungiCentro()
            AggiungiCentro(G2dPunto.Zero)
        End Sub
        Public Sub AggiungiCentro(ByVal p As G2dPunto)
            m_cen.Add(p)
        End Sub
        ''' <summary>
        ''' Inserts the zero point at ind, shifting later centres up; ind may equal NumeroCentri to
        ''' append.
        ''' </summary>
        Public Sub InserisciCentro(ByVal ind As Integer)
            m_cen.Insert(ind, G2dPunto.Zero)
        End Sub
        ''' <summary>
        ''' Removes the last centre; on an empty list RemoveAt(-1) raises
        ''' ArgumentOutOfRangeException.
        ''' </summary>
        Public Sub RimuoviCentro()
            m_cen.RemoveAt(m_cen.Count - 1)
        End Sub
        Public Sub EliminaCentro(ByVal ind As Integer)
            m_cen.RemoveAt(ind)
        End Sub
        Public Sub SvuotaCentri()
            m_cen.Clear()
        End Sub
        ''' <summary>
        ''' Appends (nx+1)·(ny+1) centres, because both loops include their upper bound. Rows
        ''' advance in y with columns in x inside each row. Example: p0 (0,0), px 2, py 3, nx 1, ny
        ''' 1 adds (0,0), (2,0), (0,3), (2,3). Existing centres are kept.
        ''' </summary>
        Public Sub AggiungiMagliaPasso(ByVal p0 As G2dPunto, ByVal px As Double, ByVal py As Double, ByVal nx As Integer, ByVal ny As Integer)
            ' Rejects only counts of opposite sign; if both counts are negative, the loops simply
            ' run zero times and nothing is added.
            If nx * ny < 0 Then
                Return
            Else
                For i As Integer = 0 To ny
                    For j As Integer = 0 To nx
                        m_cen.Add(New G2dPunto(p0.x + j * px, p0.y + i * py))
                    Next
                Next
            End If
        End Sub
        ''' <summary>
        ''' Turns overall sizes into steps by dividing each size by count + 1, then delegates to
        ''' AggiungiMagliaPasso. Example: lx 10, nx 4 gives px 2 and x offsets 0, 2, 4, 6, 8.
        ''' Negative counts, or sizes of opposite sign, add nothing.
        ''' </summary>
        Public Sub AggiungiMagliaDimensioni(ByVal p0 As G2dPunto, ByVal nx As Integer, ByVal ny As Integer, ByVal lx As Double, ByVal ly As Double)
            If nx < 0 OrElse ny < 0 OrElse lx * ly < 0 Then Return
            Dim px As Double = lx / (nx + 1)
            Dim py As Double = ly / (ny + 1)
            AggiungiMagliaPasso(p0, px, py, nx, ny)
        End Sub
        ''' <summary>
        ''' Returns surface isup of centre icen through the ByRef parameters, with radius growing
        ''' linearly from the initial value. Example with the defaults: isup 2 gives 1000 + 2·50 =
        ''' 1100.
        ''' </summary>
        Friend Sub Superficie(ByVal icen As Integer, ByVal isup As Integer, ByRef c As G2dPunto, ByRef r As Double)
            c = m_cen(icen)
            r = m_rag + isup * m_pir
        End Sub
    End Class

    ''' <summary>
    ''' Dati delle superfici libere
    ''' </summary>
    Public NotInheritable Class DatiSuperficiLibere
        ''' <summary>
        ''' Each entry pairs a circle centre (Ele1) with its radius (Ele2).
        ''' </summary>
        Private m_sc As New List(Of GenCoppiaStr(Of G2dPunto, Double))
        Friend Sub New()

        End Sub
        Default Public Property CentroSupCircolare(ByVal ind As Integer) As G2dPunto
            Get
                Return m_sc(ind).Ele1
            End Get
            Set(ByVal value As G2dPunto)
                ' Builds a new pair from the new centre and the stored radius, rather than
                ' changing the stored pair in place, so the radius is preserved.
                m_sc(ind) = New GenCoppiaStr(Of G2dPunto, Double)(value, m_sc(ind).Ele2)
            End Set
        End Property
        Public Property RaggioSupCircolare(ByVal ind As Integer) As Double
            Get
                Return m_sc(ind).Ele2
            End Get
            Set(ByVal value As Double)
                ' Builds a new pair that keeps the stored centre and takes the new radius.
                m_sc(ind) = New GenCoppiaStr(Of G2dPunto, Double)(m_sc(ind).Ele1, value)
            End Set
        End Property
        Public ReadOnly Property NumeroSupCircolari() As Integer
            Get
                Return m_sc.Count
            End Get
        End Property
        ''' <summary>
        ''' New free circles, whether appended here or inserted by InserisciSupCircolare, default to
        ''' the zero point with radius 1000.
        ''' </summary>
        Public Sub AggiungiSupCircolare()
            AggiungiSupCircolare(G2dPunto.Zero, 1000)
        End Sub
        Public Sub AggiungiSupCircolare(ByVal c As G2dPunto, ByVal r As Double)
            m_sc.Add(New GenCoppiaStr(Of G2dPunto, Double)(c, r))
        End Sub
        Public Sub InserisciSupCircolare(ByVal ind As Integer)
            m_sc.Insert(ind, New GenCoppiaStr(Of G2dPunto, Double)(G2dPunto.Zero, 1000))
        End Sub
        ''' <summary>
        ''' Removes the last circle; it raises ArgumentOutOfRangeException when the list is empty.
        ''' </summary>
        Public Sub RimuoviSupCircolare()
            m_sc.RemoveAt(m_sc.Count - 1)
        End Sub
        Public Sub EliminaSupCircolare(ByVal ind As Integer)
            m_sc.RemoveAt(ind)
        End Sub
        Public Sub SvuotaSupCircolari()
            m_sc.Clear()
        End Sub
    End Class

    ''' <summary>
    ''' Dati dei vincoli sulle superfici
    ''' </summary>
    Public NotInheritable Class DatiVincoliSuperfici
        ''' <summary>
        ''' The x limits are ignored until their matching Usa flag is set; both start disabled at 0.
        ''' </summary>
        Private m_xmin As Double = 0
        Private m_xminatt As Boolean = False
        Private m_xmax As Double = 0
        Private m_xmaxatt As Boolean = False
        Private m_sni As New List(Of G2dSegmento)
        Private m_spo As New List(Of G2dSegmento)
        ''' <summary>
        ''' Gives the object fresh, empty lists of forbidden and obligatory segments.
        ''' </summary>
        Friend Sub New()
            m_sni = New List(Of G2dSegmento)
            m_spo = New List(Of G2dSegmento)
        End Sub

        ' Codici generali
        Public Property XMin() As Double
            Get
                Return m_xmin
            End Get
            Set(ByVal value As Double)
                m_xmin = value
            End Set
        End Property
        Public Property UsaXMin() As Boolean
            Get
                Return m_xminatt
            End Get
            Set(ByVal value As Boolean)
                m_xminatt = value
            End Set
        End Property
        Public Property XMax() As Double
            Get
                Return m_xmax
            End Get
            Set(ByVal value As Double)
                m_xmax = value
            End Set
        End Property
        Public Property UsaXMax() As Boolean
            Get
                Return m_xmaxatt
            End Get
            Set(ByVal value As Boolean)
                m_xmaxatt = value
            End Set
        End Property

        ' Codici dei segmenti vietati
        Default Public Property SegmentoVietato(ByVal ind As Integer) As G2dSegmento
            Get
                Return m_sni(ind)
            End Get
            Set(ByVal value As G2dSegmento)
                m_sni(ind) = value
            End Set
        End Property
        Public ReadOnly Property NumeroSegmentiVietati() As Integer
            Get
                Return m_sni.Count
            End Get
        End Property

        ' Codici dei segmenti obbligati
        Public Property SegmentoObbligato(ByVal ind As Integer) As G2dSegmento
            Get
                Return m_spo(ind)
            End Get
            Set(ByVal value As G2dSegmento)
                m_spo(ind) = value
            End Set
        End Property
        Public ReadOnly Property NumeroSegmentiObbligati() As Integer
            Get
                Return m_spo.Count
            End Get
        End Property

        ' Gestione generale
        Public Sub AggiungiSegmentoVietato()
            ' Appends a segment built with the parameterless G2dSegmento constructor, the same
            ' kind InserisciSegmentoVietato inserts.
            AggiungiSegmentoVietato(New G2dSegmento)
        End Sub
        Public Sub AggiungiSegmentoVietato(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto)
            AggiungiSegmentoVietato(New G2dSegmento(p0, p1))
        End Sub
        Public Sub AggiungiSegmentoVietato(ByVal s As G2dSegmento)
            m_sni.Add(s)
        End Sub
        Public Sub InserisciSegmentoVietato(ByVal ind As Integer)
            m_sni.Insert(ind, New G2dSegmento)
        End Sub
        ''' <summary>
        ''' Removes the last forbidden segment; it raises ArgumentOutOfRangeException on an empty
        ''' list.
        ''' </summary>
        Public Sub RimuoviSegmentoVietato()
            m_sni.RemoveAt(m_sni.Count - 1)
        End Sub
        Public Sub EliminaSegmentoVietato(ByVal ind As Integer)
            m_sni.RemoveAt(ind)
        End Sub
        Public Sub SvuotaSegmentiVietati()
            m_sni.Clear()
        End Sub

        Public Sub AggiungiSegmentoObbligato()
            AggiungiSegmentoObbligato(New G2dSegmento)
        End Sub
        Public Sub AggiungiSegmentoObbligato(ByVal p0 As G2dPunto, ByVal p1 As G2dPunto)
            AggiungiSegmentoObbligato(New G2dSegmento(p0, p1))
        End Sub
        Public Sub AggiungiSegmentoObbligato(ByVal s As G2dSegmento)
            m_spo.Add(s)

        End Sub
        Public Sub InserisciSegmentoObbligato(ByVal ind As Integer)
            m_spo.Insert(ind, New G2dSegmento)
        End Sub
        ''' <summary>
        ''' Removes the last obligatory segment; like the forbidden case, it fails on an empty list.
        ''' </summary>
        Public Sub RimuoviSegmentoObbligato()
            m_spo.RemoveAt(m_spo.Count - 1)
        End Sub
        Public Sub EliminaSegmentoObbligato(ByVal ind As Integer)
            m_spo.RemoveAt(ind)
        End Sub
        Public Sub SvuotaSegmentiObbligati()
            m_spo.Clear()
        End Sub

        ' Verifica
        Friend Function Verifica(ByVal cen As G2dPunto, ByVal rag As Double) As Boolean
            'verifica delle ascisse
            If m_xminatt AndAlso cen.x - rag < m_xmin Then Return False
            ' A circle fails when its leftmost x (cen.x - rag) is below an enabled XMin, or its
            ' rightmost x (cen.x + rag) is above an enabled XMax. Example: centre x 5, radius 3,
            ' XMin 4 enabled: 5 - 3 = 2 < 4, so it is rejected.
            If m_xmaxatt AndAlso cen.x + rag > m_xmax Then Return False
            'verifica dell'attraversamento dei segmenti
            Dim p0, p1 As G2dPunto
            ' Any intersection with any forbidden segment rejects the circle; a nonzero return
            ' from IntersecaSegmentoCerchio counts as crossing. The intersection points are not
            ' used.
            For i As Integer = 0 To m_sni.Count - 1
                If G2d.IntersecaSegmentoCerchio(m_sni(i).p0, m_sni(i).p1, cen, 2 * rag, p0, p1) <> 0 Then Return False
            Next i
            'verifica del passaggio obbligato
            Dim q0, q1 As G2dPunto
            ' Every obligatory segment must be crossed: a single zero return rejects the circle.
            ' With no obligatory segments the loop is skipped and the circle passes.
            For i As Integer = 0 To m_spo.Count - 1
                If G2d.IntersecaSegmentoCerchio(m_spo(i).p0, m_spo(i).p1, cen, 2 * rag, q0, q1) = 0 Then Return False
            Next i
            'ok
            Return True
        End Function
    End Class

    ''' <summary>
    ''' Dati delle superfici
    ''' </summary>
    Partial Public NotInheritable Class DatiSuperfici
        ''' <summary>
        ''' Each container owns exactly one centre grid, one free-surface list and one constraint
        ''' set. They are exposed read-only, so callers change their contents but cannot replace
        ''' them.
        ''' </summary>
        Private m_mc As New DatiMagliaCentri
        Private m_sl As New DatiSuperficiLibere
        Private m_vs As New DatiVincoliSuperfici
        Friend Sub New()
        End Sub

        ' Codici generali
        Public ReadOnly Property MagliaCentri() As DatiMagliaCentri
            Get
                Return m_mc
            End Get
        End Property
        Public ReadOnly Property SuperficiLibere() As DatiSuperficiLibere
            Get
                Return m_sl
            End Get
        End Property
        Public ReadOnly Property VincoliSuperfici() As DatiVincoliSuperfici
            Get
                Return m_vs
            End Get
        End Property
        ''' <summary>
        ''' Clears only the centre list and the free circles; the grid's radius, step count and
        ''' increment stay as they were.
        ''' </summary>
        Public Sub SvuotaSuperfici()
            m_mc.SvuotaCentri()
            m_sl.SvuotaSupCircolari()
        End Sub
        ''' <summary>
        ''' Clears both segment lists but leaves XMin, XMax and their Usa flags unchanged.
        ''' </summary>
        Public Sub SvuotaVincoli()
            m_vs.SvuotaSegmentiObbligati()
            m_vs.SvuotaSegmentiVietati()
        End Sub
        ''' <summary>
        ''' Clears surfaces first, then constraints; the two steps touch separate objects, so their
        ''' order does not affect the result.
        ''' </summary>
        Public Sub Svuota()
            SvuotaSuperfici()
            SvuotaVincoli()
        End Sub
    End Class

    ''' <summary>
    ''' Stringa dei poligoni di discretizzazione della geometria del problema
    ''' </summary>
    Partial Public NotInheritable Class DatiPoligono
        ''' <summary>
        ''' The polygon, its type and the stratum and water-table indices are inputs; centroid, area
        ''' and material are derived from them when the object is constructed.
        ''' </summary>
        Private m_pol As G2dPoligono
        Private m_tpo As TipoPoligono
        Private m_pg As G2dPunto
        Private m_pa As Double
        Private m_istr As Integer
        Private m_ifal As Integer
        Private m_mat As MaterialePoligono
        Friend Sub New()
            MyClass.New(Nothing, TipoPoligono.Vuoto, -1, -1)
        End Sub
        ''' <summary>
        ''' CreaPoligono fills m_pol and m_tpo through its ByRef parameters. It must run first,
        ''' because centroid and area are read from m_pol. The material is then derived from the
        ''' stratum and water-table indices.
        ''' </summary>
        Friend Sub New(ByVal pol As G2dPoligono, ByVal istr As Integer, ByVal ifal As Integer)
            CreaPoligono(pol, m_pol, m_tpo)
            m_pg = m_pol.Baricentro()
            m_pa = m_pol.Area()
            m_istr = istr
            m_ifal = ifal
            m_mat = CreaTipoMateriale(istr, ifal)
        End Sub
        ''' <summary>
        ''' Takes the polygon and its type as given, with no CreaPoligono step; the derived values
        ''' are computed the same way as in the public path.
        ''' </summary>
        Private Sub New(ByVal pol As G2dPoligono, ByVal tpo As TipoPoligono, ByVal istr As Integer, ByVal ifal As Integer)
            m_pol = pol
            m_tpo = tpo
            m_pg = m_pol.Baricentro()
            m_pa = m_pol.Area()
            m_istr = istr
            m_ifal = ifal
            m_mat = CreaTipoMateriale(istr, ifal)
        End Sub

        ''' <summary>
        ''' The Friend setter replaces only the polygon: Baricentro, Area and the stored type are
        ''' not recomputed, so they must be set together with it to stay consistent.
        ''' </summary>
        Public Property Poligono() As G2dPoligono
            Get
                Return m_pol
            End Get
            Friend Set(ByVal value As G2dPoligono)
                m_pol = value
            End Set
        End Property
        Public Property Baricentro() As G2dPunto
            Get
                Return m_pg
            End Get
            Friend Set(ByVal value As G2dPunto)
                m_pg = value
            End Set
        End Property
        Public Property Area() As Double
            Get
                Return m_pa
            End Get
            Friend Set(ByVal value As Double)
                m_pa = value
            End Set
        End Property
        ''' <summary>
        ''' Changing IndiceStrato or IndiceFalda does not rebuild Materiale, which was derived from
        ''' the indices given at construction.
        ''' </summary>
        Public Property IndiceStrato() As Integer
            Get
                Return m_istr
            End Get
            Friend Set(ByVal value As Integer)
                m_istr = value
            End Set
        End Property
        Public Property IndiceFalda() As Integer
            Get
                Return m_ifal
            End Get
            Friend Set(ByVal value As Integer)
                m_ifal = value
            End Set
        End Property
        Public Property Materiale() As MaterialePoligono
            Get
                Return m_mat
            End Get
            Friend Set(ByVal value As MaterialePoligono)
                m_mat = value
            End Set
        End Property

        'controllo lati inferiori e superiori del poligono
        Friend Sub LatoInf(ByRef p0 As G2dPunto, ByRef p1 As G2dPunto)
            p0 = PuntoInfSin(m_pol, m_tpo)
            p1 = PuntoInfDes(m_pol, m_tpo)
        End Sub
        ''' <summary>
        ''' Returns the upper-left and upper-right points, found the same way as the lower side.
        ''' </summary>
        Friend Sub LatoSup(ByRef p0 As G2dPunto, ByRef p1 As G2dPunto)
            p0 = PuntoSupSin(m_pol, m_tpo)
            p1 = PuntoSupDes(m_pol, m_tpo)
        End Sub
    End Class

End Class
