Partial Public NotInheritable Class GeoCadutaMassi3D

  ''' <summary>Tipologia di una barriera 3D: comportamento, terreno associato e capacità.</summary>
  <Serializable()> Public NotInheritable Class DatiTipoBarriera
    Public Property Nome As String = String.Empty
    Public Property Tipo As TipoBarriera = TipoBarriera.Anelastica
    ''' <summary>Indice del tipo di terreno (barriere di tipo Terreno), -1 nessuno.</summary>
    Public Property TipoTerreno As Integer = -1
    ''' <summary>Energia di servizio (SEL).</summary>
    Public Property Sel As Double
    ''' <summary>Energia massima (MEL).</summary>
    Public Property Mel As Double
    ''' <summary>Frazione dell'altezza oltre la quale inizia la zona sommitale (0..1; 0 nessuna).</summary>
    Public Property ZonaSup As Double
    ''' <summary>Coefficiente di riduzione della capacità per impatti sui montanti.</summary>
    Public Property CoeMon As Double = 1.0
  End Class

  ''' <summary>
  ''' Barriera 3D: superficie verticale alta AltezzaNominale sopra la polilinea ProfiloInf,
  ''' suddivisa in due triangoli per ogni tratto della polilinea. I triangoli offrono le stesse
  ''' funzioni geometriche dei triangoli del profilo (normale, faccia, sistema locale).
  ''' </summary>
  <Serializable()> Public NotInheritable Class DatiBarriera

    Private m_pinf As New G3dPolilinea
    Private m_h As Double = 3.0
    Private m_p As New List(Of G3dPunto)
    Private m_i As New List(Of Integer)

    Public Sub New()
    End Sub

    Public Property Nome As String = String.Empty
    Public Property Tipologia As New DatiTipoBarriera
    Public Property Verifica As VerificaBarriera = VerificaBarriera.Nessuna
    ''' <summary>Vero per le opere artificiali (non per i rilevati in terra).</summary>
    Public Property Artificiale As Boolean = True
    ''' <summary>Se vero, i massi che raggiungono la barriera sono eliminati dall'analisi.</summary>
    Public Property EliminaMassi As Boolean

    ''' <summary>Tipo di barriera (quello della tipologia).</summary>
    Public ReadOnly Property Tipo As TipoBarriera
      Get
        Return Tipologia.Tipo
      End Get
    End Property

    ''' <summary>Polilinea di base della barriera.</summary>
    Public Property ProfiloInf As G3dPolilinea
      Get
        Return m_pinf
      End Get
      Set(ByVal value As G3dPolilinea)
        m_pinf = value
        CreaTriangoli()
      End Set
    End Property

    Public Property AltezzaNominale As Double
      Get
        Return m_h
      End Get
      Set(ByVal value As Double)
        m_h = value
        CreaTriangoli()
      End Set
    End Property

    ''' <summary>Ricostruisce i triangoli dalla polilinea di base e dall'altezza.</summary>
    Public Sub CreaTriangoli()
      m_p.Clear()
      m_i.Clear()
      If m_pinf Is Nothing Then Return
      For k As Integer = 0 To m_pinf.NumVertici - 1
        Dim b As G3dPunto = m_pinf.Vertice(k)
        m_p.Add(b)
        m_p.Add(New G3dPunto(b.x, b.y, b.z + m_h))
      Next
      For k As Integer = 0 To m_pinf.NumVertici - 2
        Dim b0 As Integer = 2 * k, t0 As Integer = 2 * k + 1, b1 As Integer = 2 * k + 2, t1 As Integer = 2 * k + 3
        m_i.AddRange(New Integer() {b0, b1, t1})
        m_i.AddRange(New Integer() {b0, t1, t0})
      Next
    End Sub

    Public ReadOnly Property NumTriangoli As Integer
      Get
        Return m_i.Count \ 3
      End Get
    End Property

    Public Sub DatiTriangolo(ByVal itri As Integer, ByRef p0 As G3dPunto, ByRef p1 As G3dPunto, ByRef p2 As G3dPunto)
      p0 = m_p(m_i(3 * itri))
      p1 = m_p(m_i(3 * itri + 1))
      p2 = m_p(m_i(3 * itri + 2))
    End Sub

    ''' <summary>Zona colpita nel triangolo itri: rete (le estremità dei tratti sono i montanti non modellati).</summary>
    Public Function Zona(ByVal itri As Integer) As ZonaBarriera
      If itri < 0 OrElse itri >= NumTriangoli Then Return ZonaBarriera.Nullo
      Return ZonaBarriera.Rete
    End Function

    Friend Function VersoreTriangolo(ByVal itri As Integer) As G3dVettore
      Dim p0 As G3dPunto = Nothing, p1 As G3dPunto = Nothing, p2 As G3dPunto = Nothing
      DatiTriangolo(itri, p0, p1, p2)
      Dim vt As G3dVettore = New G3dVettore(p0, p1).ProdVett(New G3dVettore(p0, p2))
      vt.Versore()
      Return vt
    End Function

    Friend Sub PianoTriangolo(ByVal itri As Integer, ByRef p0 As G3dPunto, ByRef np As G3dVettore)
      p0 = m_p(m_i(3 * itri))
      np = VersoreTriangolo(itri)
    End Sub

    ''' <summary>Lato del piano del triangolo in cui si trova p: 1, -1, o 0 entro prec.</summary>
    Friend Function FacciaTriangolo(ByVal itri As Integer, ByVal p As G3dPunto, Optional ByVal prec As Double = 0.0) As Integer
      Dim p0 As G3dPunto = Nothing, p1 As G3dPunto = Nothing, p2 As G3dPunto = Nothing
      DatiTriangolo(itri, p0, p1, p2)
      Dim vt As G3dVettore = New G3dVettore(p0, p1).ProdVett(New G3dVettore(p0, p2))
      Dim ft As Double = G3d.PosizionePuntoPiano(p, p0, vt)
      If ft > prec Then Return 1
      If ft < -prec Then Return -1
      Return 0
    End Function

    ''' <summary>Faccia verso cui punta v: 1 se opposto alla normale, -1 se concorde, 0 entro prec.</summary>
    Friend Function FacciaTriangolo(ByVal itri As Integer, ByVal v As G3dVettore, ByVal prec As Double) As Integer
      Dim p0 As G3dPunto = Nothing, p1 As G3dPunto = Nothing, p2 As G3dPunto = Nothing
      DatiTriangolo(itri, p0, p1, p2)
      Dim vt As G3dVettore = New G3dVettore(p0, p1).ProdVett(New G3dVettore(p0, p2))
      Dim pv As Double = v * vt
      If pv < -prec Then Return 1
      If pv > prec Then Return -1
      Return 0
    End Function

    ''' <summary>Componenti di v tangente (modulo) e normale (con segno) al triangolo itri, come (pt, pn).</summary>
    Friend Function Locale(ByVal itri As Integer, ByVal v As G3dVettore) As G2dVettore
      Dim vt As G3dVettore = VersoreTriangolo(itri)
      Dim pn As Double = v * vt
      Dim vp As G3dVettore = v - (pn * vt)
      Return New G2dVettore(vp.Modulo, pn)
    End Function

    ''' <summary>
    ''' Altezza h del punto p sopra la base della barriera e distanza d dalla sommità
    ''' (AltezzaNominale - h), misurate sul tratto della base più vicino in pianta. Falso se la
    ''' barriera non ha tratti.
    ''' </summary>
    Public Function AltezzaImpatto(ByVal p As G3dPunto, ByRef h As Double, ByRef d As Double) As Boolean
      If m_pinf Is Nothing OrElse m_pinf.NumVertici < 2 Then Return False
      Dim dmin As Double = Double.PositiveInfinity
      Dim zb As Double = 0
      For k As Integer = 0 To m_pinf.NumVertici - 2
        Dim a As G3dPunto = m_pinf.Vertice(k), b As G3dPunto = m_pinf.Vertice(k + 1)
        Dim ux As Double = b.x - a.x, uy As Double = b.y - a.y
        Dim l2 As Double = ux * ux + uy * uy
        Dim t As Double = 0
        If l2 > 0 Then t = Math.Max(0.0, Math.Min(1.0, ((p.x - a.x) * ux + (p.y - a.y) * uy) / l2))
        Dim qx As Double = a.x + t * ux, qy As Double = a.y + t * uy
        Dim dd As Double = (p.x - qx) ^ 2 + (p.y - qy) ^ 2
        If dd < dmin Then
          dmin = dd
          zb = a.z + t * (b.z - a.z)
        End If
      Next
      h = p.z - zb
      d = m_h - h
      Return True
    End Function

  End Class

End Class
