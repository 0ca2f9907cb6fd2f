Option Strict On
Option Explicit On
Option Infer Off

Partial Public NotInheritable Class GeoCadutaMassi2D
#Region "Oggetti compositi"
  ''' <summary>
  ''' Oggetti costituito dal punto di origine del movimento e dalle caratteristiche iniziali del masso
  ''' </summary>
  Partial Public NotInheritable Class DatiPuntoDisgaggio
    Private m_to As TipoOrigine
    Private m_p0 As G2dPunto
    Private m_p1 As G2dPunto
    Private m_di As DatiInizialiMasso
    Private m_nm As Integer
    Public Property Tipo() As TipoOrigine
      Get
        Return m_to
      End Get
      Set(ByVal value As TipoOrigine)
        m_to = value
      End Set
    End Property
    Public Property Punto0() As G2dPunto
      Get
        Return m_p0
      End Get
      Set(ByVal value As G2dPunto)
        m_p0 = value
      End Set
    End Property
    Public Property Punto1() As G2dPunto
      Get
        Return m_p1
      End Get
      Set(ByVal value As G2dPunto)
        m_p1 = value
      End Set
    End Property
    Public Property Masso() As DatiInizialiMasso
      Get
        Return m_di
      End Get
      Set(ByVal value As DatiInizialiMasso)
        m_di = value
      End Set
    End Property
    Public Property NumeroMassi() As Integer
      Get
        Return m_nm
      End Get
      Set(ByVal value As Integer)
        m_nm = value
      End Set
    End Property
  End Class
  Public NotInheritable Class DatiTipoBarriera
    Private m_n As String
    Private m_tb As TipoBarriera
    Private m_it As Integer
    Private m_sel As Double
    Private m_mel As Double
    Private m_pzs As Double
    Private m_cs0 As Double
    Private m_cs1 As Double
    Public Sub New()
      ' This is an empty type: no name, terrain -1, and zero Sel and Mel.
      Me.New(String.Empty, TipoBarriera.Anelastica, -1, 0, 0)
    End Sub
    Public Sub New(ByVal tb As TipoBarriera, ByVal it As Integer)
      ' This is the type used for new barriers: a fixed name with Sel 500000 and Mel 1500000.
      Me.New("ETAG 027 Class 4", tb, it, 500000, 1500000)
    End Sub
    Public Sub New(ByVal n As String, ByVal tb As TipoBarriera, ByVal it As Integer, ByVal sel As Double, ByVal mel As Double)
      m_n = n
      m_tb = tb
      m_it = it
      m_sel = sel
      m_mel = mel
      ' ZonaSup, CoeSup0 and CoeSup1 are the same in every constructor: 0.75, 0.75 and 0.25.
      m_pzs = 0.75
      m_cs0 = 0.75
      m_cs1 = 0.25
    End Sub
    Public Property Nome() As String
      Get
        Return m_n
      End Get
      Set(ByVal value As String)
        m_n = value
      End Set
    End Property
    Public Property Tipo() As TipoBarriera
      Get
        Return m_tb
      End Get
      Set(ByVal value As TipoBarriera)
        m_tb = value
      End Set
    End Property
    Public Property TipoTerreno() As Integer
      Get
        Return m_it
      End Get
      Set(ByVal value As Integer)
        m_it = value
      End Set
    End Property
    ''' <summary>
    ''' Forza limite elastico
    ''' </summary>
    Public Property Sel() As Double
      Get
        Return m_sel
      End Get
      Set(ByVal value As Double)
        m_sel = value
      End Set
    End Property
    ''' <summary>
    ''' Forza massima estrapolata dalla curva di impatto
    ''' </summary>
    Public Property Mel() As Double
      Get
        Return m_mel
      End Get
      Set(ByVal value As Double)
        m_mel = value
      End Set
    End Property
    ''' <summary>
    ''' Percentuale della barriera (rispetto l'altezza) che viene considerata come bordo superiore
    ''' </summary>
    Public Property ZonaSup() As Double
      Get
        Return m_pzs
      End Get
      Set(ByVal value As Double)
        m_pzs = value
      End Set
    End Property
    ''' <summary>
    ''' Coefficiente di ribaltamento relativo al bordo sup.
    ''' </summary>
    Public Property CoeSup0() As Double
      Get
        Return m_cs0
      End Get
      Set(ByVal value As Double)
        m_cs0 = value
      End Set
    End Property
    ''' <summary>
    ''' Coefficiente di ribaltamento relativo al bordo inf.
    ''' </summary>
    Public Property CoeSup1() As Double
      Get
        Return m_cs1
      End Get
      Set(ByVal value As Double)
        m_cs1 = value
      End Set
    End Property
  End Class
  ''' <summary>
  ''' Classe che definisce i dati associati ad una barriera 
  ''' </summary>
  Public NotInheritable Class DatiBarriera
    Private m_n As String
    Private m_p0 As G2dPunto
    Private m_p1 As G2dPunto
    Private m_tb As DatiTipoBarriera
    Private m_vb As VerificaBarriera
    ''' <summary>
    ''' Costruzione
    ''' </summary>
    Public Sub New()
      ' This is an empty barrier with both points at the origin; its axis has zero length until
      ' the points are set.
      Me.New(String.Empty, G2dPunto.Zero, G2dPunto.Zero, _
             TipoBarriera.Anelastica, -1)
    End Sub
    ''' <summary>
    ''' Costruzione
    ''' </summary>
    ''' <param name="n">Nome della barriera</param>
    ''' <param name="p0">Primo punto della barriera</param>
    ''' <param name="p1">Ultimo punto della barriera</param>
    ''' <param name="tb">Tipologia della barriera</param>
    ''' <param name="it">Tipo terreno (-1 terreno non considerato)</param>
    Public Sub New(ByVal n As String, ByVal p0 As G2dPunto, ByVal p1 As G2dPunto, _
                   ByVal tb As TipoBarriera, ByVal it As Integer)
      m_n = n
      m_p0 = p0
      m_p1 = p1
      ' Each barrier gets its own DatiTipoBarriera. Since it is a class, assigning one instance
      ' to several barriers through Tipologia makes them share every later change to it.
      m_tb = New DatiTipoBarriera(tb, it)
      m_vb = VerificaBarriera.Nessuna
    End Sub
    ''' <summary>
    ''' Nome della barriera
    ''' </summary>
    Public Property Nome() As String
      Get
        Return m_n
      End Get
      Set(ByVal value As String)
        m_n = value
      End Set
    End Property
    ''' <summary>
    ''' Primo punto della barriera
    ''' </summary>
    Public Property Punto0() As G2dPunto
      Get
        Return m_p0
      End Get
      Set(ByVal value As G2dPunto)
        m_p0 = value
      End Set
    End Property
    ''' <summary>
    ''' Ultimo punto della barriera
    ''' </summary>
    Public Property Punto1() As G2dPunto
      Get
        Return m_p1
      End Get
      Set(ByVal value As G2dPunto)
        m_p1 = value
      End Set
    End Property
    ''' <summary>
    ''' Tipo barriera
    ''' </summary>
    Public Property Tipologia() As DatiTipoBarriera
      Get
        Return m_tb
      End Get
      Set(ByVal value As DatiTipoBarriera)
        m_tb = value
      End Set
    End Property
    Public Property Verifica() As VerificaBarriera
      Get
        Return m_vb
      End Get
      Set(ByVal value As VerificaBarriera)
        m_vb = value
      End Set
    End Property
    ''' <summary>
    ''' Calcola il versore della barriera
    ''' </summary>
    Friend Function Versore() As G2dVettore
      ' Direction from Punto0 to Punto1, brought to unit length.
      Dim VbU As New G2dVettore(m_p0, m_p1)
      VbU.Versore()
      Versore = VbU
    End Function
    ''' <summary>
    ''' Determina la posizione del punto rispetto la barriera:
    '''  1- rotazione in senso antiorario
    ''' -1- rotazione in senso orario
    '''  0- allineato
    ''' </summary>
    ''' <param name="p">Punto da esaminare</param>
    Friend Function Faccia(ByVal p As G2dPunto) As Integer
      Return G2d.PosizionePuntoRetta(m_p0, m_p1, p)
    End Function
    Friend Function Faccia(ByVal v As G2dVettore, ByVal prec As Double) As Integer
      Dim w As G2dVettore = New G2dVettore(m_p0, m_p1)
      Dim z As G2dVettore = w.Ruotato90a
      ' c is the dot product of v with the barrier axis turned by Ruotato90a, and the sign is
      ' inverted on return: a negative c gives 1, a positive c gives -1, and anything within
      ' ±prec counts as aligned. z keeps the barrier length, so c grows with it and prec is a
      ' tolerance on that scaled value. For example, a barrier 400 long and a v whose component
      ' across the axis is 0.001 give c = 0.4.
      Dim c As Double = v * z
      If c < -prec Then
        Return 1
      ElseIf c > prec Then
        Return -1
      Else
        Return 0
      End If
    End Function
    ''' <summary>
    ''' Calcola la posizione del vettore rispetto al piano locale costruito lungo l'asse della barriera
    ''' </summary>
    Friend Function Locale(ByVal v As G2dVettore) As G2dVettore
      Dim Vu As New G2dVettore(m_p0, m_p1)
      ' The result is v expressed in a frame with x along Punto0 to Punto1 and y along the
      ' turned axis. Both axes are made unit length first, so the components keep the length
      ' scale of v.
      Dim Vv As G2dVettore = Vu.Ruotato90a
      Vu.Versore()
      Vv.Versore()
      Return New G2dVettore(v * Vu, v * Vv)
    End Function
    ''' <summary>
    ''' Calcola che zona della barriera viene interessata dall'impatto (-1,0,1)
    ''' </summary>
    ''' <param name="p">Punto di impatto</param>
    Friend Function ZonaImpatto(ByVal p As G2dPunto) As ZonaBarriera
      Dim Hi As Double
      Dim Hs As Double
      ' Nullo is returned only when AltezzaImpatto fails; otherwise the result is one of the two
      ' net zones.
      If Not AltezzaImpatto(p, Hi, Hs) Then Return ZonaBarriera.Nullo
      Dim Hb As Double
      Hb = G2d.DistanzaPuntoPunto(m_p0, m_p1)
      ' ZonaSup is a fraction of the barrier length. With length 400 and the default 0.75, an
      ' impact at height 300 or more is ReteSommita. Because hi is clamped, points past Punto1
      ' always fall in the top zone, and points below Punto0 count as Rete while ZonaSup is
      ' above zero.
      If Hi >= Hb * m_tb.ZonaSup Then
        Return ZonaBarriera.ReteSommita
      Else
        Return ZonaBarriera.Rete
      End If
    End Function
    ''' <summary>
    ''' Calcola l'altezza del punto di impatto rispetto la base della barriera
    ''' </summary>
    ''' <param name="p">Punto di impatto</param>
    ''' <param name="hi">Altezza inferior</param>
    ''' <param name="hs">Altezza superiore</param>
    Friend Function AltezzaImpatto(ByVal p As G2dPunto, ByRef hi As Double, ByRef hs As Double) As Boolean
      hi = 0
      hs = 0
      '-------------------------------------------------
      ' Versore che rappresenta l'asse della barriera
      '-------------------------------------------------
      Dim Vu As New G2dVettore(m_p0, m_p1)
      Dim L As Double = Vu.Modulo
      If L <= 0 Then Return False
      Vu *= (1 / L)
      '----------------------------------
      ' Calcola l'altezza del punto di impatto
      '----------------------------------
      Dim Vp As New G2dVettore(m_p0, p)
      ' hi is the projection of p - p0 on the unit axis, so the offset of p across the barrier
      ' is ignored.
      hi = Vp * Vu
      ' Both heights are clamped to [0, L] and always add up to L. With L = 400, a projection of
      ' 100 gives hi 100 and hs 300; -20 gives hi 0 and hs 400; 450 gives hi 400 and hs 0.
      If hi <= 0 Then
        hi = 0
        hs = L
      ElseIf hi >= L Then
        hi = L
        hs = 0
      Else
        hs = L - hi
      End If
      Return True
    End Function
  End Class
  ''' <summary>
  ''' Struttura che descrive la tipologia di un profilo, mantiene un elenco di punti associati 
  ''' al tipo di terreno
  ''' </summary>
  Public NotInheritable Class DatiProfilo
    ''' <summary>
    ''' Each entry pairs a vertex with a terrain index. -1 marks a vertex added without a terrain.
    ''' </summary>
    Private m_p As New List(Of GenCoppiaStr(Of G2dPunto, Integer))
    Default Public Property Vertice(ByVal ind As Integer) As G2dPunto
      Get
        Return m_p(ind).Ele1
      End Get
      Set(ByVal value As G2dPunto)
        ' The pair is replaced whole, keeping its other element, rather than changed in place.
        m_p(ind) = New GenCoppiaStr(Of G2dPunto, Integer)(value, m_p(ind).Ele2)
      End Set
    End Property
    Public Property Terreno(ByVal ind As Integer) As Integer
      Get
        Return m_p(ind).Ele2
      End Get
      Set(ByVal value As Integer)
        m_p(ind) = New GenCoppiaStr(Of G2dPunto, Integer)(m_p(ind).Ele1, value)
      End Set
    End Property
    Public ReadOnly Property Vettore(ByVal ind As Integer) As G2dVettore
      Get
        ' Valid for ind from 0 to NumVertici - 2, since the last vertex has no following point.
        Return New G2dVettore(m_p(ind).Ele1, m_p(ind + 1).Ele1)
      End Get
    End Property
    Public ReadOnly Property NumVertici() As Integer
      Get
        Return m_p.Count
      End Get
    End Property
    Public ReadOnly Property NumSegmenti() As Integer
      Get
        ' Clamped so an empty profile reports 0 segments instead of -1.
        Return Math.Max(m_p.Count - 1, 0)
      End Get
    End Property
    Public Sub AggiungiVertice()
      AggiungiVertice(G2dPunto.Zero, -1)
    End Sub
    Public Sub AggiungiVertice(ByVal p As G2dPunto, ByVal it As Integer)
      m_p.Add(New GenCoppiaStr(Of G2dPunto, Integer)(p, it))
    End Sub
    Public Sub InserisciVertice(ByVal ind As Integer)
      m_p.Insert(ind, New GenCoppiaStr(Of G2dPunto, Integer)(G2dPunto.Zero, -1))
    End Sub
    Public Sub RimuoviVertice()
      ' Removes the last vertex. On an empty profile RemoveAt(-1) throws
      ' ArgumentOutOfRangeException.
      m_p.RemoveAt(m_p.Count - 1)
    End Sub
    Public Sub EliminaVertice(ByVal ind As Integer)
      m_p.RemoveAt(ind)
    End Sub
    Public Sub Svuota()
      m_p.Clear()
    End Sub
    Public Function Limiti() As G2dRett
      ' An empty profile has no bounds. Otherwise the rectangle starts degenerate on the first
      ' vertex and grows to include each other one.
      If m_p.Count <= 0 Then Return G2dRett.Nullo
      Dim R As New G2dRett(m_p(0).Ele1, m_p(0).Ele1)
      For i As Integer = 1 To m_p.Count - 1
        R.Includi(m_p(i).Ele1)
      Next
      Return R
    End Function
    Public Sub DatiSegmento(ByVal iseg As Integer, ByRef p0 As G2dPunto, ByRef p1 As G2dPunto, ByRef it As Integer)
      p0 = m_p(iseg).Ele1
      p1 = m_p(iseg + 1).Ele1
      ' The terrain comes from the start vertex of the segment, so the terrain of the last
      ' vertex is never read here.
      it = m_p(iseg).Ele2
    End Sub
    Public Function DatiAdiacenza(ByVal iseg As Integer, ByVal iver As Integer) As Integer
      ' iver other than 0 means the end vertex of the segment, and 0 means its start. The last
      ' segment index is Count - 2, so with 4 vertices (segments 0 to 2) segment 2 has nothing
      ' after it and segment 0 nothing before it; -1 marks the open end.
      If iver <> 0 Then
        If iseg < (m_p.Count - 2) Then
          Return iseg + 1
        Else
          Return -1
        End If
      Else
        If iseg > 0 Then
          Return iseg - 1
        Else
          Return -1
        End If
      End If
    End Function
    Friend Function VersoreSegmento(ByVal iseg As Integer) As G2dVettore
      VersoreSegmento = New G2dVettore(m_p(iseg).Ele1, m_p(iseg + 1).Ele1)
      VersoreSegmento.Versore()
    End Function
    Friend Function NormaleSegmento(ByVal iseg As Integer) As G2dVettore
      NormaleSegmento = New G2dVettore(m_p(iseg).Ele1, m_p(iseg + 1).Ele1)
      NormaleSegmento.Ruota90a()
      NormaleSegmento.Versore()
    End Function
    Friend Function FacciaSegmento(ByVal iseg As Integer, ByVal p As G2dPunto, ByVal prec As Double) As Integer
      Return G2d.PosizionePuntoRetta(m_p(iseg).Ele1, m_p(iseg + 1).Ele1, p, prec)
    End Function
    Friend Function FacciaSegmento(ByVal iseg As Integer, ByVal v As G2dVettore, ByVal prec As Double) As Integer
      Dim Vu As New G2dVettore(m_p(iseg).Ele1, m_p(iseg + 1).Ele1)
      Dim Vv As G2dVettore = Vu.Ruotato90a
      ' Same rule as DatiBarriera.Faccia. Vv keeps the segment length, so prec applies to w
      ' scaled by that length, and longer segments get a tighter tolerance on the direction of
      ' v.
      Dim w As Double = v * Vv
      If w < -prec Then
        Return 1
      ElseIf w > prec Then
        Return -1
      Else
        Return 0
      End If
    End Function
    Friend Function Locale(ByVal iseg As Integer, ByVal v As G2dVettore) As G2dVettore
      ' Same frame as DatiBarriera.Locale, built on segment iseg.
      Dim Vu As New G2dVettore(m_p(iseg).Ele1, m_p(iseg + 1).Ele1)
      Dim Vv As G2dVettore = Vu.Ruotato90a
      Vu.Versore()
      Vv.Versore()
      Return New G2dVettore(v * Vu, v * Vv)
    End Function
    ''' <summary>
    ''' Determina il punto del profilo più vicino al punto di ingresso.
    ''' </summary>
    ''' <param name="p">Punto di riferimento</param>
    ''' <returns>Punto più vicino sul profilo</returns>
    Friend Function Proietta(ByVal p As G2dPunto) As G2dPunto
      Proietta = G2dPunto.Zero
      Dim D2m As Double = Double.PositiveInfinity
      ' With fewer than two vertices the loop does not run and G2dPunto.Zero is returned.
      ' Squared distances keep the same order as true distances, and the strict comparison keeps
      ' the first segment on ties.
      For i As Integer = 0 To m_p.Count - 2
        Dim pp As G2dPunto = G2dPunto.Zero
        G2d.ProiettaPuntoSuSegmento(m_p(i).Ele1, m_p(i + 1).Ele1, p, pp)
        Dim D2 As Double = G2d.DistanzaPuntoPunto2(p, pp)
        If D2 < D2m Then
          Proietta = pp
          D2m = D2
        End If
      Next
    End Function
    ''' <summary>
    ''' Proietta il punto nella direzione del vettore e determina il segmento più vicino che viene inpattato
    ''' </summary>
    ''' <param name="p">Punto di ingresso</param>
    ''' <param name="v">Vettore di proiezione</param>
    ''' <param name="ppr">Punto di proiezione</param>
    ''' <returns>Indice del versante interessato</returns>
    Friend Function Proietta(ByVal p As G2dPunto, ByVal v As G2dVettore, ByRef ppr As G2dPunto) As Integer
      ' ppr starts as p and stays p whenever -1 is returned. That happens with fewer than two
      ' vertices or when no segment is hit.
      ppr = p : If m_p.Count < 2 Then Return -1
      Dim vi As Integer = -1
      Dim d2m As Double = Double.PositiveInfinity
      For i As Integer = 0 To m_p.Count - 2
        Dim d As Integer, e As G2dPunto = G2dPunto.Zero
        d = G2d.IntersecaSegmentoRetta(m_p(i).Ele1, m_p(i + 1).Ele1, p, v, e)
        ' A result of 2 is reduced to a single hit point. The segment end nearer to p is taken,
        ' or the start on a tie, and the case then goes on as an ordinary intersection.
        If d = 2 Then
          If G2d.DistanzaPuntoPunto2(p, m_p(i).Ele1) > G2d.DistanzaPuntoPunto2(p, m_p(i + 1).Ele1) Then
            e = m_p(i + 1).Ele1
          Else
            e = m_p(i).Ele1
          End If
          d = 1 ' intersezione con il segmento
        End If
        If d = 1 Then
          Dim d2 As Double = G2d.DistanzaPuntoPunto2(p, e)
          ' The first hit is always accepted. Later hits replace it only when strictly nearer to
          ' p, so on equal distances the lower segment index wins.
          If vi < 0 OrElse d2 < d2m Then
            vi = i
            ppr = e
            d2m = d2
          End If
        End If
      Next
      Return vi
    End Function
  End Class
  ''' <summary>
  ''' Descrive le opzioni della modalità di calcolo
  ''' </summary>
  Public NotInheritable Class OpzioniCalcolo
    Private m_ucp As Boolean
    Private m_cpt As Integer?
    Private m_prec As Double
    Private m_g As Double
    Private m_ts_tmin As Double?
    Private m_ts_smin As Double?
    Private m_ts_vmin As Double?
    Private m_arr_v As Double
    Private m_arr_e As Double
    Private m_max_t As Double
    Private m_max_e As Integer
    Private m_buc_ne As Integer
    Private m_buc_dmax As Double
    Private m_buc_tmax As Double
    Private m_dt_err As Boolean
    Private m_dt_oli As Boolean
    Private m_rnd As New Random
    Private m_gng As New MatCasualeGaussiano(0, 1)
    Private m_cas_sem As Integer?
    Private m_cas_cor As TipoScarto
    Private m_cas_dim As TipoScarto
    Private m_cas_vim As TipoScarto
    Private m_cas_rtt As TipoScarto
    Private m_cas_rnt As TipoScarto
    Private m_cas_det As TipoScarto
    Private m_cas_srt As TipoScarto
    Private m_scrn_v As Boolean
    Private m_scrn_kv As Double
    Private m_scrn_m As Boolean
    Private m_scrn_km As Double
    Private m_sc_dxmax As Double
    Private m_sc_ice As Boolean
    Private m_rt_bip As Boolean
    Private m_ba_fs As FsBarriere
    Private m_im_fs As FsImpatti
    ''' <summary>
    ''' Costruzione delle opzioni
    ''' </summary>
    Public Sub New()
      m_ucp = True
      ' Nothing means no timeout.
      m_cpt = Nothing
      m_prec = 0.0000001
      ' Gravity is scaled by 100 to cm/s², the unit of VettoreGn and of the velocities.
      m_g = Fis.gn * 100.0
      ' Defaults: 0.001 s for ScivolaTmin, 0.5 cm for ScivolaSmin and 100 cm/s for ScivolaVmin.
      m_ts_tmin = 100 * 0.00001
      m_ts_smin = 50 * 0.01
      m_ts_vmin = 1 * 100
      ' Defaults: a stop velocity of 0.5 cm/s and a stop energy of 1.0. Each trajectory is
      ' capped at 600 s (10 minutes) and 100 events.
      m_arr_v = 50 * 0.01
      m_arr_e = 100 * 0.01
      m_max_t = 60 * 10
      m_max_e = 100
      m_buc_ne = 4
      ' Defaults: 0.1 for the maximum spacing and 0.1 s for the maximum time between hole
      ' points.
      m_buc_dmax = 10 * 0.01
      m_buc_tmax = 10 * 0.01
      m_dt_err = True
      m_dt_oli = True
      m_cas_sem = Nothing
      ' The release origin is not scattered by default; every other scatter type starts as
      ' Aleatorio.
      m_cas_cor = TipoScarto.Nullo
      m_cas_dim = TipoScarto.Aleatorio
      m_cas_vim = TipoScarto.Aleatorio
      m_cas_rtt = TipoScarto.Aleatorio
      m_cas_rnt = TipoScarto.Aleatorio
      m_cas_det = TipoScarto.Aleatorio
      m_cas_srt = TipoScarto.Aleatorio
      m_scrn_v = False
      m_scrn_kv = 914
      m_scrn_m = False
      m_scrn_km = 500
      m_sc_dxmax = 5
      m_sc_ice = True
      m_rt_bip = True
      ' Both sets of safety factors start with every term at 1.
      m_ba_fs = New FsBarriere
      m_im_fs = New FsImpatti
    End Sub
    ''' <summary>
    ''' Abilitazione al calcolo in parallelo dei singoli vertici nelle analisi probabilistiche
    ''' </summary>
    ''' <value>boolean</value>
    ''' <returns>boolean</returns>
    Public Property CalcoloParallelo() As Boolean
      Get
        Return m_ucp
      End Get
      Set(ByVal value As Boolean)
        m_ucp = value
      End Set
    End Property
    ''' <summary>
    ''' Condizione per l'attivazione dello STOP della thread di calcolo (in millisecondi).<br/>
    ''' Nullo -> nessuno STOP
    ''' </summary>
    Public Property TimeoutParallelo() As Integer?
      Get
        Return m_cpt
      End Get
      Set(ByVal value As Integer?)
        m_cpt = value
      End Set
    End Property
    ''' <summary>
    ''' Precisione utilizzata nella ricerca del tempo di arresto e nella valutazione analitica delle intersezioni.
    ''' </summary>
    Public Property Precisione() As Double
      Get
        Return m_prec
      End Get
      Set(ByVal value As Double)
        m_prec = value
      End Set
    End Property
    ''' <summary>
    ''' Accelerazione di gravità. Il valoredi partenza pari a 9.81 m/s2 viene internamente utilizzato come cm/s2 e quindi moltiplicato per 100.
    ''' </summary>
    Public Property Gn() As Double
      Get
        Return m_g
      End Get
      Set(ByVal value As Double)
        m_g = value
      End Set
    End Property
    ''' <summary>
    ''' Tempo minimo espresso in secondi. Si utilizza il valore internamente nella valutazione analitica della traiettoria con velocità iniziale nulla. Per un movimento con queste caratteristiche il cambiamento della tipologia di moto avviene solo quando il tempo calcolato si avvicina allo zero. Un compromesso per migliorare le prestazioni di calcolo si effettua per tempi ridotti (tempi cinematici delle analisi dinamiche al di sotto dei 0.01[s]). In questi casi si valuta il nuovo stato cinematico nell'intervallo di precisione qualora risulti minore del tempo minimo impostabile. Nullo -> non utilizzato.
    ''' </summary>
    Public Property ScivolaTmin() As Double?
      Get
        Return m_ts_tmin
      End Get
      Set(ByVal value As Double?)
        m_ts_tmin = value
      End Set
    End Property
    ''' <summary>
    ''' Spazio minimo percorso espresso in cm. Si utilizza il valore internamente nella valutazione analitica della traiettoria con accelerazione tendente a zero. Per un movimento con queste caratteristiche il cambiamento della tipologia di moto avviene solo quando il tempo calcolato si avvicina allo zero. Un compromesso per migliorare le prestazioni di calcolo si effettua per tempi ridotti (tempi cinematici delle analisi dinamiche al di sotto dei 0.01[s]). In questi casi si valuta il nuovo stato cinematico nell'intervallo di precisione qualora risulti minore del tempo minimo impostabile. Nullo -> non utilizzato.
    ''' </summary>
    Public Property ScivolaSmin() As Double?
      Get
        Return m_ts_smin
      End Get
      Set(ByVal value As Double?)
        m_ts_smin = value
      End Set
    End Property
    ''' <summary>
    ''' Velocità minima espresso in cm/s. Si utilizza il valore internamente nella valutazione analitica della traiettoria con velocità diverse da zero. Per un movimento con queste caratteristiche il cambiamento della tipologia di moto avviene solo quando la velocità calcolata è prossima allo zero. Un compromesso per migliorare le prestazioni di calcolo si effettua per tempi ridotti (tempi cinematici delle analisi dinamiche al di sotto dei 0.01[s]). In questi casi si valuta il nuovo stato cinematico nell'intervallo di precisione qualora risulti minore della velocità minima impostabile. Nullo -> non utilizzato (al superamento della velocità minima di scivolamento si arresta l'evento).
    ''' </summary>
    Public Property ScivolaVmin() As Double?
      Get
        Return m_ts_vmin
      End Get
      Set(ByVal value As Double?)
        m_ts_vmin = value
      End Set
    End Property
    ''' <summary>
    ''' Velocità di arresto espresso in cm/s. Finché la velocità di impatto resta al di sotto di questo valore non viene considerato l'impatto tipo fluido durante l'analisi per evento (v. cap.4.2.2 e 4.3.2.2 del manuale), ma come scivolamento.
    ''' </summary>
    Public Property VelocitaArresto() As Double
      Get
        Return m_arr_v
      End Get
      Set(ByVal value As Double)
        m_arr_v = value
      End Set
    End Property
    ''' <summary>
    ''' Energia di arresto espresso in Kj. Al raggiungimento all'interno del terreno, tipo rotolante o rimbalzante di energia cinetica inferiore al valore previsto il movimento è considerato una scivolamento
    ''' </summary>
    Public Property EnergiaArresto() As Double
      Get
        Return m_arr_e
      End Get
      Set(ByVal value As Double)
        m_arr_e = value
      End Set
    End Property
    ''' <summary>
    ''' Tempo massimo di moto entro il quale vengono arrestate le traiettorie espresso in secondi. Il controllo viene eseguito a completamento dell'intervallo di integrazione. Il valore standard di questo parametro è pari a 10 [min] (600 [s]). Questo parametro non inficia sulla traiettoria che generalmente si arresta quando la velocità riduce al di sotto della velocità di arresto (v. 4.2.2 e 4.3.2.2).
    ''' </summary>
    Public Property MaxTempo() As Double
      Get
        Return m_max_t
      End Get
      Set(ByVal value As Double)
        m_max_t = value
      End Set
    End Property
    ''' <summary>
    ''' Numero massimo di eventi trattati durante una traiettoria. Questo parametro non inficia sulla traiettoria che generalmente si arresta quando la velocità riduce al di sotto della velocità di arresto (v. 4.2.2 e 4.3.2.2).
    ''' </summary>
    Public Property MaxEventi() As Integer
      Get
        Return m_max_e
      End Get
      Set(ByVal value As Integer)
        m_max_e = value
      End Set
    End Property
    ''' <summary>
    ''' Numero minimo di sottointervalli per ogni punto di buca
    ''' </summary>
    Public Property BucaNumEventi() As Integer
      Get
        Return m_buc_ne
      End Get
      Set(ByVal value As Integer)
        m_buc_ne = value
      End Set
    End Property
    ''' <summary>
    ''' Distanza massima tra sottointervalli espressa in metri
    ''' </summary>
    Public Property BucaDMax() As Double
      Get
        Return m_buc_dmax
      End Get
      Set(ByVal value As Double)
        m_buc_dmax = value
      End Set
    End Property
    ''' <summary>
    ''' Tempo massimo tra punti di buca espresso in secondi
    ''' </summary>
    Public Property BucaTMax() As Double
      Get
        Return m_buc_tmax
      End Get
      Set(ByVal value As Double)
        m_buc_tmax = value
      End Set
    End Property
    ''' <summary>
    ''' Se attivo cambio percorso tramite le probabilità di cambio percorso definite nei nodi. Se i percorsi alternativi restituiscono una condizione di errore non inciderà sulla traiettoria principale
    ''' </summary>
    Public Property DisattivaTrPerErrore() As Boolean
      Get
        Return m_dt_err
      End Get
      Set(ByVal value As Boolean)
        m_dt_err = value
      End Set
    End Property
    ''' <summary>
    ''' Se attivo cambio percorso tramite le probabilità di cambio percorso definite nei nodi. Se i percorsi alternativi incontrano un segmento orizzontale o uno più inclinato del segmento corrente non si attiva la traiettoria alternativa.
    ''' </summary>
    Public Property DisattivaTrPerLimiti() As Boolean
      Get
        Return m_dt_oli
      End Get
      Set(ByVal value As Boolean)
        m_dt_oli = value
      End Set
    End Property
    ''' <summary>
    ''' Vettore corrispondente alla accelerazione gravitazionale espresso in cm/s2
    ''' </summary>
    Public ReadOnly Property VettoreGn() As G2dVettore
      Get
        ' Gravity points along negative y with magnitude Gn. It is rebuilt on each read, so it
        ' follows later changes to Gn.
        Return New G2dVettore(0, -m_g)
      End Get
    End Property
    ''' <summary>
    ''' The lock object is Shared while the generator belongs to each instance, so uniform draws
    ''' from every OpzioniCalcolo are serialised on one lock. System.Random does not support
    ''' concurrent calls.
    ''' </summary>
    Private Shared m_rnd_lock As New Object
    Friend Function CasualeUniforme() As Double
      SyncLock m_rnd_lock
        Return m_rnd.NextDouble
      End SyncLock
    End Function
    ''' <summary>
    ''' Gaussian draws use their own lock, so they never wait on uniform draws.
    ''' </summary>
    Private Shared m_gng_lock As New Object
    Friend Function CasualeGauss() As Double
      SyncLock m_gng_lock
        Return m_gng.GeneraValore
      End SyncLock
    End Function
    Public Property SemeNumeriCasuali() As Integer?
      Get
        Return m_cas_sem
      End Get
      Set(ByVal value As Integer?)
        m_cas_sem = value
        ' Both generators are rebuilt from the same seed, so a set seed repeats the same
        ' sequence of draws for the same order of calls. Nothing returns to unseeded generators.
        If m_cas_sem.HasValue Then
          m_rnd = New Random(m_cas_sem.Value)
          m_gng = New MatCasualeGaussiano(0, 1, m_cas_sem.Value)
        Else
          m_rnd = New Random
          m_gng = New MatCasualeGaussiano(0, 1)
        End If
      End Set
    End Property
    ''' <summary>
    ''' Tipo scarto origine massi
    ''' </summary>
    Public Property ScartoOrigineMassi() As TipoScarto
      Get
        Return m_cas_cor
      End Get
      Set(ByVal value As TipoScarto)
        m_cas_cor = value
      End Set
    End Property
    ''' <summary>
    ''' Tipo scarto dimensorio massi
    ''' </summary>
    Public Property ScartoDiametroMassi() As TipoScarto
      Get
        Return m_cas_dim
      End Get
      Set(ByVal value As TipoScarto)
        m_cas_dim = value
      End Set
    End Property
    ''' <summary>
    ''' Tipo scarto velocità iniziale dei massi
    ''' </summary>
    Public Property ScartoVelocitaMassi() As TipoScarto
      Get
        Return m_cas_vim
      End Get
      Set(ByVal value As TipoScarto)
        m_cas_vim = value
      End Set
    End Property
    ''' <summary>
    ''' Tipo scarto del coefficiente Rt del terreno
    ''' </summary>
    Public Property ScartoRtTerreno() As TipoScarto
      Get
        Return m_cas_rtt
      End Get
      Set(ByVal value As TipoScarto)
        m_cas_rtt = value
      End Set
    End Property
    ''' <summary>
    ''' Tipo scarto del coefficiente Rn del terreno
    ''' </summary>
    Public Property ScartoRnTerreno() As TipoScarto
      Get
        Return m_cas_rnt
      End Get
      Set(ByVal value As TipoScarto)
        m_cas_rnt = value
      End Set
    End Property
    ''' <summary>
    ''' Tipo scarto dello spessore equivalente del terreno
    ''' </summary>
    Public Property ScartoDeltaTerreno() As TipoScarto
      Get
        Return m_cas_det
      End Get
      Set(ByVal value As TipoScarto)
        m_cas_det = value
      End Set
    End Property
    ''' <summary>
    ''' Tipo scarto della rugosità superficiale del terreno
    ''' </summary>
    Public Property ScartoSrTerreno() As TipoScarto
      Get
        Return m_cas_srt
      End Get
      Set(ByVal value As TipoScarto)
        m_cas_srt = value
      End Set
    End Property
    Public Property ScalaRnPerV() As Boolean
      Get
        Return m_scrn_v
      End Get
      Set(ByVal value As Boolean)
        m_scrn_v = value
      End Set
    End Property
    Public Property ScalaRnPerVCoef() As Double
      Get
        Return m_scrn_kv
      End Get
      Set(ByVal value As Double)
        m_scrn_kv = value
      End Set
    End Property
    Public Property ScalaRnPerM() As Boolean
      Get
        Return m_scrn_m
      End Get
      Set(ByVal value As Boolean)
        m_scrn_m = value
      End Set
    End Property
    Public Property ScalaRnPerMCoef() As Double
      Get
        Return m_scrn_km
      End Get
      Set(ByVal value As Double)
        m_scrn_km = value
      End Set
    End Property
    Public Property CampionamentoDxMax() As Double
      Get
        Return m_sc_dxmax
      End Get
      Set(ByVal value As Double)
        m_sc_dxmax = value
      End Set
    End Property
    Public Property CampionamentoIncludiEventi() As Boolean
      Get
        Return m_sc_ice
      End Get
      Set(ByVal value As Boolean)
        m_sc_ice = value
      End Set
    End Property
    Public Property RisultatiBarriereSuVersante() As Boolean
      Get
        Return m_rt_bip
      End Get
      Set(ByVal value As Boolean)
        m_rt_bip = value
      End Set
    End Property
    Public Property BarriereFs() As FsBarriere
      Get
        Return m_ba_fs
      End Get
      Set(ByVal value As FsBarriere)
        m_ba_fs = value
      End Set
    End Property
    Public Property ImpattiFs() As FsImpatti
      Get
        Return m_im_fs
      End Get
      Set(ByVal value As FsImpatti)
        m_im_fs = value
      End Set
    End Property

    Friend Function PrecisioneTempoMoto() As Double
      If m_ts_tmin.HasValue Then
        ' The tighter of Precisione and one hundredth of ScivolaTmin is used. With the defaults,
        ' min(1e-7, 0.001 / 100 = 1e-5) gives 1e-7. A ScivolaTmin below 1e-5 would take over.
        Return Math.Min(m_prec, m_ts_tmin.Value / 100)
      Else
        Return m_prec
      End If
    End Function

  End Class
  ''' <summary>
  ''' Descrive i fattori di sicurezza per la tipologia di sollecitazione associata al sistema delle barriere
  ''' </summary>
  Public NotInheritable Class FsBarriere
    Private m_grt As Double
    Private m_gdb As Double
    Private m_gvb As Double
    Private m_gpb As Double
    Private m_gmo As Double
    Private m_gei As Double
    Private m_gba As Double
    Private m_gbr As Double
    Public Shared Function Unitari() As FsBarriere
      ' Same as the default constructor: every factor at 1.
      Return New FsBarriere
    End Function
    Public Sub New()
      m_grt = 1
      m_gdb = 1
      m_gvb = 1
      m_gpb = 1
      m_gmo = 1
      m_gei = 1
      m_gba = 1
      m_gbr = 1
    End Sub
    ''' <summary>
    ''' Copia del fattore di sicurezza
    ''' </summary>
    Public Sub New(ByVal fs As FsBarriere)
      ' Copies every factor. A field added to the class has to be added here and in the default
      ' constructor as well.
      m_grt = fs.m_grt
      m_gdb = fs.m_gdb
      m_gvb = fs.m_gvb
      m_gpb = fs.m_gpb
      m_gmo = fs.m_gmo
      m_gei = fs.m_gei
      m_gba = fs.m_gba
      m_gbr = fs.m_gbr
    End Sub
    Public Property GammaRt() As Double
      Get
        Return m_grt
      End Get
      Set(ByVal value As Double)
        m_grt = value
      End Set
    End Property
    Public Property GammaDb() As Double
      Get
        Return m_gdb
      End Get
      Set(ByVal value As Double)
        m_gdb = value
      End Set
    End Property
    Public Property GammaVb() As Double
      Get
        Return m_gvb
      End Get
      Set(ByVal value As Double)
        m_gvb = value
      End Set
    End Property
    Public Property GammaPb() As Double
      Get
        Return m_gpb
      End Get
      Set(ByVal value As Double)
        m_gpb = value
      End Set
    End Property
    Public Property GammaMo() As Double
      Get
        Return m_gmo
      End Get
      Set(ByVal value As Double)
        m_gmo = value
      End Set
    End Property
    Public Property GammaEi() As Double
      Get
        Return m_gei
      End Get
      Set(ByVal value As Double)
        m_gei = value
      End Set
    End Property
    Public Property GammaBa() As Double
      Get
        Return m_gba
      End Get
      Set(ByVal value As Double)
        m_gba = value
      End Set
    End Property
    Public Property GammaBr() As Double
      Get
        Return m_gbr
      End Get
      Set(ByVal value As Double)
        m_gbr = value
      End Set
    End Property
  End Class
  ''' <summary>
  ''' Descrive i fattori di sicurezza del sistema di impatto utilizzati nella valutazione delle probabilità 
  ''' </summary>
  Public NotInheritable Class FsImpatti
    Private m_grt As Double
    Private m_gdb As Double
    Private m_gvb As Double
    Private m_gpb As Double
    Private m_gmo As Double
    Private m_gvi As Double
    Public Shared Function Unitari() As FsImpatti
      Return New FsImpatti
    End Function
    Public Sub New()
      m_grt = 1
      m_gdb = 1
      m_gvb = 1
      m_gpb = 1
      m_gmo = 1
      m_gvi = 1
    End Sub
    ''' <summary>
    ''' Copia del fattore di sicurezza
    ''' </summary>
    Public Sub New(ByVal fs As FsImpatti)
      ' Copies every factor. A field added to the class has to be added here and in the default
      ' constructor as well.
      m_grt = fs.m_grt
      m_gdb = fs.m_gdb
      m_gvb = fs.m_gvb
      m_gpb = fs.m_gpb
      m_gmo = fs.m_gmo
      m_gvi = fs.m_gvi
    End Sub
    Public Property GammaRt() As Double
      Get
        Return m_grt
      End Get
      Set(ByVal value As Double)
        m_grt = value
      End Set
    End Property
    Public Property GammaDb() As Double
      Get
        Return m_gdb
      End Get
      Set(ByVal value As Double)
        m_gdb = value
      End Set
    End Property
    Public Property GammaVb() As Double
      Get
        Return m_gvb
      End Get
      Set(ByVal value As Double)
        m_gvb = value
      End Set
    End Property
    Public Property GammaPb() As Double
      Get
        Return m_gpb
      End Get
      Set(ByVal value As Double)
        m_gpb = value
      End Set
    End Property
    Public Property GammaMo() As Double
      Get
        Return m_gmo
      End Get
      Set(ByVal value As Double)
        m_gmo = value
      End Set
    End Property
    Public Property GammaVi() As Double
      Get
        Return m_gvi
      End Get
      Set(ByVal value As Double)
        m_gvi = value
      End Set
    End Property

  End Class
  ''' <summary>
  ''' Costruisce un tipo di massi
  ''' </summary>
  Public NotInheritable Class DatiMasso
    Private m_o As TipoOrigine
    Private m_io As Integer
    Private m_im As Integer
    Private m_de As Double
    Private m_di As Double
    Private m_dev As Double
    ''' <summary>
    ''' Costruzione
    ''' </summary>
    Friend Sub New()
      ' This is a placeholder with no origin, indexes -1 and zero density and diameter, and
      ' hence zero mass.
      Me.New(TipoOrigine.Nullo, -1, -1, 0.0, 0.0, 0.0)
    End Sub
    ''' <summary>
    ''' Costruzione
    ''' </summary>
    ''' <param name="o">Tipo riferimento</param>
    ''' <param name="io">Indice di riferimento</param>
    ''' <param name="im">Indice del masso</param>
    ''' <param name="de">Densità</param>
    ''' <param name="di">Diametro</param>
    ''' <param name="dev">Deviazione</param>
    Friend Sub New(ByVal o As TipoOrigine, ByVal io As Integer, ByVal im As Integer, _
                   ByVal de As Double, ByVal di As Double, ByVal dev As Double)
      m_o = o
      m_io = io
      m_im = im
      m_de = de
      m_di = di
      m_dev = dev
    End Sub
    ''' <summary>
    ''' Origine del riferimento
    ''' </summary>
    Public ReadOnly Property Origine() As TipoOrigine
      Get
        Return m_o
      End Get
    End Property
    ''' <summary>
    ''' Indice riferimento disgaggio
    ''' </summary>
    Public ReadOnly Property IndiceOrigine() As Integer
      Get
        Return m_io
      End Get
    End Property
    ''' <summary>
    ''' Indice massi intervento
    ''' </summary>
    Public ReadOnly Property IndiceMasso() As Integer
      Get
        Return m_im
      End Get
    End Property
    Public Property Densita() As Double
      Get
        Return m_de
      End Get
      Friend Set(ByVal value As Double)
        m_de = value
      End Set
    End Property
    Public Property Diametro() As Double
      Get
        Return m_di
      End Get
      Friend Set(ByVal value As Double)
        m_di = value
      End Set
    End Property
    Public Property Deviazione() As Double
      Get
        Return m_dev
      End Get
      Friend Set(ByVal value As Double)
        m_dev = value
      End Set
    End Property
    Public ReadOnly Property Volume() As Double
      Get
        ' This is the volume of a sphere from its diameter: a diameter of 2 gives r = 1 and a
        ' volume of about 4.19. Massa is Densita times this volume, in whatever units those two
        ' are given.
        Dim r As Double = 0.5 * m_di
        Return 4.0 * Math.PI * r * r * r / 3.0
      End Get
    End Property
    Public ReadOnly Property Massa() As Double
      Get
        Return m_de * Volume
      End Get
    End Property
    ''' <summary>
    ''' Calcola la forza viva del vettore utilizzando l'equazione dell'energia cinetica traslazionale
    ''' </summary>
    Friend Function EnergiaCineticaTraslazionale(ByVal v As G2dVettore) As Double
      '---------------------------
      ' Dati iniziali
      '---------------------------
      Dim m As Double = Massa
      '---------------------------
      ' Calcola l'energia cinetica
      '---------------------------
      Dim u As Double = v.u / 100
      ' Components are divided by 100 to go from cm/s to m/s, so the energy is Massa times
      ' (m/s)² over two. For example, v = (300, 400) cm/s gives 3² + 4² = 25, and an energy of
      ' 12.5 times the mass.
      Dim w As Double = v.v / 100
      Dim v2 As Double = u * u + w * w
      Return 0.5 * m * v2
    End Function
    ''' <summary>
    ''' Calcolo della velocità traslazionale risolvendo l'equazione rispetto all'energia cinetica traslazionale
    ''' </summary>
    ''' <param name="ect">Energia cinetica traslazionale</param>
    Friend Function VelocitaTraslazionale(ByVal ect As Double) As Double
      Dim m As Double = Massa
      ' This is the inverse of EnergiaCineticaTraslazionale, scaled back by 100 to cm/s. With
      ' mass 2 and energy 25, sqrt(25) = 5 gives 500. A zero mass, as with the default diameter
      ' 0, gives Infinity or NaN.
      Return Math.Sqrt((2 * ect) / m) * 100
    End Function
    Friend Function VelocitaTraslazionale(ByVal ect As Double, ByVal v As G2dVettore) As G2dVettore
      Dim m As Double = Massa
      Dim m2 As Double = (2 * ect) / m
      ' 10000 is 100², turning (m/s)² into (cm/s)². Only the squared length is set here, through
      ' Modulo2.
      v.Modulo2 = m2 * 10000
      Return v
    End Function
  End Class
  ''' <summary>
  ''' Descrive le caratteristiche del punto di impatto durante l'evento i-esimo.<br/>
  ''' Coefficienti di scabrezza riferiti all'evento e non al punto.
  ''' </summary>
  Partial Public NotInheritable Class DatiEvento
    Private m_t As Double
    Private m_p As G2dPunto
    Private m_v0 As G2dVettore
    Private m_v1 As G2dVettore
    Private m_te As TipoEvento
    Private m_ie As Integer
    Private m_fe As Integer
    Private m_tm As TipoMoto
    Private m_ec0 As Double
    Private m_ec1 As Double
    Private m_pc_delta As Double
    Private m_pc_Rt As Double
    Private m_pc_Rn As Double
    Private m_pc_Sr As Double
    ''' <summary>
    ''' Costruzione dell'evento
    ''' </summary>
    Friend Sub New()
      Me.New(0, G2dPunto.Zero, G2dVettore.Zero, 0)
    End Sub
    ''' <summary>
    ''' Costruzione dell'evento
    ''' </summary>
    Friend Sub New(ByVal t As Double, ByVal p0 As G2dPunto, ByVal v0 As G2dVettore, ByVal ec0 As Double)
      m_t = t
      m_p = p0
      m_v0 = v0
      ' The end velocity and end energy stay zero and the index stays -1 until an impact area is
      ' assigned. Rt and Rn start at 1, delta and Sr at 0.
      m_v1 = G2dVettore.Zero
      m_te = TipoEvento.Nulla
      m_ie = -1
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
    ''' Tempo trascorso dall'inizio evento
    ''' </summary>
    Public Property Tempo() As Double
      Get
        Return m_t
      End Get
      Friend Set(ByVal value As Double)
        m_t = value
      End Set
    End Property
    ''' <summary>
    ''' Punto di inizio/fine evento
    ''' </summary>
    Public Property Punto() As G2dPunto
      Get
        Return m_p
      End Get
      Friend Set(ByVal value As G2dPunto)
        m_p = value
      End Set
    End Property
    ''' <summary>
    ''' Velocità iniziale
    ''' </summary>
    Public Property Velocita0() As G2dVettore
      Get
        Return m_v0
      End Get
      Friend Set(ByVal value As G2dVettore)
        m_v0 = value
      End Set
    End Property
    ''' <summary>
    ''' Velocità finale
    ''' </summary>
    Public Property Velocita1() As G2dVettore
      Get
        Return m_v1
      End Get
      Friend Set(ByVal value As G2dVettore)
        m_v1 = value
      End Set
    End Property
    ''' <summary>
    ''' Tipologia
    ''' </summary>
    Public Property Tipo() As TipoEvento
      Get
        Return m_te
      End Get
      Friend Set(ByVal value As TipoEvento)
        m_te = value
      End Set
    End Property
    ''' <summary>
    ''' Indice area di impatto
    ''' </summary>
    Public Property Indice() As Integer
      Get
        Return m_ie
      End Get
      Friend Set(ByVal value As Integer)
        m_ie = value
      End Set
    End Property
    Friend Property Faccia() As Integer
      Get
        Return m_fe
      End Get
      Set(value As Integer)
        m_fe = value
      End Set
    End Property

  End Class
#End Region
End Class
