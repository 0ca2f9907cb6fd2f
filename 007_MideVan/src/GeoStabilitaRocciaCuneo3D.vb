Option Explicit On
Imports System.Math

Partial Public NotInheritable Class GeoStabilitaPendioStrisce

  Public Enum OrigineSuperficie
    Nessuna = 0
    MagliaCentri = 1
    LiberaCircolare = 2
  End Enum

  Public Enum TrattoTirante
    Libero = 0
    Iniettato = 1
  End Enum

  Private Enum TipoPoligono
    Vuoto = 0
    TriSx = 1
    TriDx = 2
    Quad = 3
  End Enum

End Class

'************************************************************************************************
'**
'**   Classe GeoStabilitaRocciaCuneo3D
'**
'************************************************************************************************
<Serializable()> _
Public Class GeoStabilitaRocciaCuneo3D
  Private m_p1 As G3dPunto = G3dPunto.Zero      'Vertice attivo giunto 1
  Private m_p2 As G3dPunto = G3dPunto.Zero      'Vertice passivo comune ai giunti 1 e 2
  Private m_p3 As G3dPunto = G3dPunto.Zero      'Vertice attivo giunto g
  Private m_p4 As G3dPunto = G3dPunto.Zero      'Vertice attivo giunto 2
  Private m_p5 As G3dPunto = G3dPunto.Zero      'Vertice passivo giunto 1
  Private m_p6 As G3dPunto = G3dPunto.Zero      'Vertice passivo giunto g
  Private m_coe_j1 As Double = 0.0              'Coesione di attrito giunto 1
  Private m_fi_j1 As Double = 0.0               'Angolo di attrito giunto 1
  Private m_coe_j2 As Double = 0.0              'Coesione di attrito giunto 2
  Private m_fi_j2 As Double = 0.0               'Angolo di attrito giunto 2
  Private m_g_roc As Double = 0.0025            'Peso volumico della roccia
  Private m_g_acq As Double = 0.00098           'Peso volumico dell'acqua
  Private m_prn_j1j2_coef As Double = 1.0       'Coefficiente di distribuzione della pressione sui giunti 1 e 2
  Private m_prn_jg_coef As Double = 1.0         'Coefficiente di distribuzione della pressione sul giunto di taglio
  Private m_sis_kh As Double = 0.0              'Pseudo-coefficiente sismico orizzontale
  Private m_sis_kv As Double = 0.0              'Pseudo-coefficiente sismico verticale
  Private m_fe As List(Of G3dVettore) = New List(Of G3dVettore) 'Forze applicate esternamente al cuneo 
  Private m_ta As List(Of G3dVettore) = New List(Of G3dVettore) 'Tiranti attivi applicati al cuneo 
  Private m_tp As List(Of G3dVettore) = New List(Of G3dVettore) 'Tiranti passivi applicati al cuneo 
  Private m_r_ts As TipoScivolamento = TipoScivolamento.Nessuno 'Tipo di scivolamento
  Private m_r_vs As G3dVettore = G3dVettore.Zero                'Direzione di scivolamento
  Private m_r_fnj1A As Double = 0.0   'Forza normale ai giunti giunti 1 dovuta alle forze attive (comprende sisma e tiranti attivi)
  Private m_r_fnj2A As Double = 0.0   'Forza normale ai giunti giunti 2 dovuta alle forze attive (comprende sisma e tiranti attivi)
  Private m_r_fnj1P As Double = 0.0   'Forza normale ai giunti giunti 1 dovuta alle forze passive (comprende tiranti passivi)
  Private m_r_fnj2P As Double = 0.0   'Forza normale ai giunti giunti 2 dovuta alle forze passive (comprende tiranti passivi)
  Private m_r_sj1A As Double = 0.0    'Tensione media sui giunti giunti 1 dovuta alle forze attive (comprende sisma e tiranti attivi)
  Private m_r_sj2A As Double = 0.0    'Tensione media sui giunti giunti 2 dovuta alle forze attive (comprende sisma e tiranti attivi)
  Private m_r_sj1P As Double = 0.0    'Tensione media sui giunti giunti 1 dovuta alle forze passive (comprende tiranti passivi)
  Private m_r_sj2P As Double = 0.0    'Tensione media sui giunti giunti 2 dovuta alle forze passive (comprende tiranti passivi)
  Private m_r_tj1c As Double = 0.0    'Componente di coesione della resistenza tagliante sul giunto 1
  Private m_r_tj2c As Double = 0.0    'Componente di coesione della resistenza tagliante sul giunto 2
  Private m_r_tj1A As Double = 0.0    'Componente di attrito della resistenza tagliante sul giunto 1 dovuta alle forze attive (comprende sisma e tiranti attivi) 
  Private m_r_tj2A As Double = 0.0    'Componente di attrito della resistenza tagliante sul giunto 2 dovuta alle forze attive (comprende sisma e tiranti attivi) 
  Private m_r_tj1P As Double = 0.0    'Componente di attrito della resistenza tagliante sul giunto 1 dovuta alle forze passive (comprende tiranti passivi) 
  Private m_r_tj2P As Double = 0.0    'Componente di attrito della resistenza tagliante sul giunto 2 dovuta alle forze passive (comprende tiranti passivi) 
  Private m_r_fsf As Double = 0.0     'Coefficiente di sicurezza al ribaltamento
  Private m_r_fsu As Double = 0.0     'Coefficiente di sicurezza allo scivolamento senza tiranti passivi
  Private m_r_fss As Double = 0.0     'Coefficiente di sicurezza allo scivolamento con tiranti passivi
  Private m_r_fs As Double = 0.0      'Fattore di sicurezza

  Public Enum TipoScivolamento
    Nessuno = 0
    Caduta = 1
    Sollevamento = 2
    ScivolamentoSuJ1 = 3
    ScivolamentoSuJ2 = 4
    ScivolamentoSuJ1J2 = 5
  End Enum

  '-----------------------------------
  ' Proprietà
  '-----------------------------------

  Public Property Vertice1() As G3dPunto
    Get
      Vertice1 = m_p1
    End Get
    Set(ByVal value As G3dPunto)
      m_p1 = value
    End Set
  End Property

  Public Property Vertice2() As G3dPunto
    Get
      Vertice2 = m_p2
    End Get
    Set(ByVal value As G3dPunto)
      m_p2 = value
    End Set
  End Property

  Public Property Vertice3() As G3dPunto
    Get
      Vertice3 = m_p3
    End Get
    Set(ByVal value As G3dPunto)
      m_p3 = value
    End Set
  End Property

  Public Property Vertice4() As G3dPunto
    Get
      Vertice4 = m_p4
    End Get
    Set(ByVal value As G3dPunto)
      m_p4 = value
    End Set
  End Property

  Public Property Vertice5() As G3dPunto
    Get
      Vertice5 = m_p5
    End Get
    Set(ByVal value As G3dPunto)
      m_p5 = value
    End Set
  End Property

  Public Property Vertice6() As G3dPunto
    Get
      Vertice6 = m_p6
    End Get
    Set(ByVal value As G3dPunto)
      m_p6 = value
    End Set
  End Property

  Public Property CoeJ1() As Double
    Get
      CoeJ1 = m_coe_j1
    End Get
    Set(ByVal value As Double)
      m_coe_j1 = value
    End Set
  End Property

  Public Property FiJ1() As Double
    Get
      FiJ1 = m_fi_j1
    End Get
    Set(ByVal value As Double)
      m_fi_j1 = value
    End Set
  End Property

  Public Property CoeJ2() As Double
    Get
      CoeJ2 = m_coe_j2
    End Get
    Set(ByVal value As Double)
      m_coe_j2 = value
    End Set
  End Property

  Public Property FiJ2() As Double
    Get
      FiJ2 = m_fi_j2
    End Get
    Set(ByVal value As Double)
      m_fi_j2 = value
    End Set
  End Property

  Public Property PesoVolRoccia() As Double
    Get
      PesoVolRoccia = m_g_roc
    End Get
    Set(ByVal value As Double)
      m_g_roc = value
    End Set
  End Property

  Public Property PesoVolAcqua() As Double
    Get
      PesoVolAcqua = m_g_acq
    End Get
    Set(ByVal value As Double)
      m_g_acq = value
    End Set
  End Property

  Public Property CoefficienteAcquaJ1J2() As Double
    Get
      CoefficienteAcquaJ1J2 = m_prn_j1j2_coef
    End Get
    Set(ByVal value As Double)
      m_prn_j1j2_coef = value
    End Set
  End Property

  Public Property CoefficienteAcquaJg() As Double
    Get
      CoefficienteAcquaJg = m_prn_jg_coef
    End Get
    Set(ByVal value As Double)
      m_prn_jg_coef = value
    End Set
  End Property

  ''' <summary>
  ''' Indices follow List(Of T): an index outside 0..Count-1 throws. Items are added only through
  ''' AggiungiForzaEsterna.
  ''' </summary>
  Default Public Property ForzaEsterna(ByVal i As Integer) As G3dVettore
    Get
      ForzaEsterna = m_fe(i)
    End Get
    Set(ByVal value As G3dVettore)
      m_fe(i) = value
    End Set
  End Property

  Public Property TiranteAttivo(ByVal i As Integer) As G3dVettore
    Get
      TiranteAttivo = m_ta(i)
    End Get
    Set(ByVal value As G3dVettore)
      m_ta(i) = value
    End Set
  End Property

  Public Property TirantePassivo(ByVal i As Integer) As G3dVettore
    Get
      TirantePassivo = m_tp(i)
    End Get
    Set(ByVal value As G3dVettore)
      m_tp(i) = value
    End Set
  End Property

  Public Property SismaKh() As Double
    Get
      SismaKh = m_sis_kh
    End Get
    Set(ByVal value As Double)
      m_sis_kh = value
    End Set
  End Property

  Public Property SismaKv() As Double
    Get
      SismaKv = m_sis_kv
    End Get
    Set(ByVal value As Double)
      m_sis_kv = value
    End Set
  End Property

  Public ReadOnly Property RisTipoScivolamento() As TipoScivolamento
    Get
      RisTipoScivolamento = m_r_ts
    End Get
  End Property

  Public ReadOnly Property RisDirezioneScivolamento() As G3dVettore
    Get
      RisDirezioneScivolamento = m_r_vs
    End Get
  End Property

  ''' <summary>
  ''' Total normal force: active part plus passive-anchor part.
  ''' </summary>
  Public ReadOnly Property RisForzaNormaleJ1() As Double
    Get
      RisForzaNormaleJ1 = m_r_fnj1A + m_r_fnj1P
    End Get
  End Property

  Public ReadOnly Property RisForzaNormaleJ2() As Double
    Get
      RisForzaNormaleJ2 = m_r_fnj2A + m_r_fnj2P
    End Get
  End Property


  Public ReadOnly Property RisFattoreSicurezza() As Double
    Get
      RisFattoreSicurezza = m_r_fs
    End Get
  End Property

  '-----------------------------------
  ' Metodi e funzioni publiche
  '-----------------------------------

  Public Sub AggiungiForzaEsterna(ByVal fe As G3dVettore)

    m_fe.Add(fe)

  End Sub

  Public Sub SvuotaForzeEsterne()

    m_fe.Clear()

  End Sub

  Public Sub AggiungiTiranteAttivo(ByVal ta As G3dVettore)

    m_ta.Add(ta)

  End Sub

  Public Sub SvuotaTirantiAttivi()

    m_ta.Clear()

  End Sub

  Public Sub AggiungiTirantePassivo(ByVal tp As G3dVettore)

    m_tp.Add(tp)

  End Sub

  Public Sub SvuotaTirantiPassivi()

    m_tp.Clear()

  End Sub

  Public Function GiuntoAttivo() As Boolean

    Dim d23 As Double

    d23 = G3d.DistanzaPuntoPunto2(m_p2, m_p3)
    ' P2 and P3 closer than 0.0001 means there is no tension crack: J1 and J2 become triangles,
    ' the crack area and pressure are zero, and the wedge is a tetrahedron.
    If d23 < 0.0001 Then
      GiuntoAttivo = False
    Else
      GiuntoAttivo = True
    End If

  End Function

  ''' <summary>
  ''' Normal orientation comes from vertex order in the cross product. Calcola reads a positive
  ''' dot with it as ra pulling away from J1, so swapping operands inverts every mode test.
  ''' </summary>
  Public Function VersoreJ1() As G3dVettore

    Dim u As G3dVettore, t As G3dVettore, v As G3dVettore

    u = New G3dVettore(m_p1, m_p6)
    t = New G3dVettore(m_p1, m_p2)
    v = u.ProdVett(t)
    v.Versore()

    VersoreJ1 = v

  End Function

  ''' <summary>
  ''' Same orientation rule as VersoreJ1, for J2.
  ''' </summary>
  Public Function VersoreJ2() As G3dVettore

    Dim u As G3dVettore, t As G3dVettore, v As G3dVettore

    t = New G3dVettore(m_p5, m_p4)
    u = New G3dVettore(m_p5, m_p6)
    v = t.ProdVett(u)
    v.Versore()

    VersoreJ2 = v

  End Function

  ''' <summary>
  ''' Normal of the crack face P3-P4-P2. Only meaningful when GiuntoAttivo is true; otherwise P2
  ''' and P3 coincide.
  ''' </summary>
  Public Function VersoreJg() As G3dVettore

    Dim u As G3dVettore, t As G3dVettore, v As G3dVettore

    u = New G3dVettore(m_p3, m_p4)
    t = New G3dVettore(m_p3, m_p2)
    v = u.ProdVett(t)
    v.Versore()

    VersoreJg = v

  End Function

  ''' <summary>
  ''' Normal of the plane through P1, P5 and P2. It is used only to project P3 in
  ''' AltezzaPressione.
  ''' </summary>
  Public Function VersoreJs() As G3dVettore

    Dim u As G3dVettore, t As G3dVettore, v As G3dVettore

    u = New G3dVettore(m_p1, m_p5)
    t = New G3dVettore(m_p1, m_p2)
    v = u.ProdVett(t)
    v.Versore()

    VersoreJs = v

  End Function


  ''' <summary>
  ''' With a crack, J1 is the quadrilateral P1-P2-P3-P6 split into two triangles; without one it
  ''' is P1-P2-P6. Abs drops any sign from vertex order.
  ''' </summary>
  Public Function AreaJ1() As Double

    Dim d23 As Boolean, a As Double

    d23 = GiuntoAttivo()
    a = 0.0
    If d23 Then
      a = Math.Abs(0.5 * G3d.AreaTriangolo2(m_p1, m_p2, m_p3))
      a += Math.Abs(0.5 * G3d.AreaTriangolo2(m_p1, m_p3, m_p6))
    Else
      a = Math.Abs(0.5 * G3d.AreaTriangolo2(m_p1, m_p2, m_p6))
    End If
    AreaJ1 = a

  End Function

  ''' <summary>
  ''' With a crack, J2 is P3-P4-P5-P6 split along P3-P5; without one it is P6-P5-P4.
  ''' </summary>
  Public Function AreaJ2() As Double

    Dim d23 As Boolean, a As Double

    d23 = GiuntoAttivo()
    a = 0.0
    If d23 Then
      a = Math.Abs(0.5 * G3d.AreaTriangolo2(m_p3, m_p4, m_p5))
      a += Math.Abs(0.5 * G3d.AreaTriangolo2(m_p3, m_p5, m_p6))
    Else
      a = Math.Abs(0.5 * G3d.AreaTriangolo2(m_p6, m_p5, m_p4))
    End If
    AreaJ2 = a

  End Function

  Public Function AreaJg() As Double

    Dim d23 As Boolean, a As Double

    d23 = GiuntoAttivo()
    a = 0.0
    If d23 Then
      a = Math.Abs(0.5 * G3d.AreaTriangolo2(m_p2, m_p3, m_p4))
    End If
    AreaJg = a

  End Function

  ''' <summary>
  ''' With a crack, the solid lies between triangles P1-P5-P6 and P2-P4-P3; otherwise it is a
  ''' tetrahedron with apex P3.
  ''' </summary>
  Public Function VolumeCuneo() As Double

    Dim d23 As Boolean, v As Double

    d23 = GiuntoAttivo()
    v = 0.0
    If d23 Then
      v = G3d.VolumeTraTriangoli(m_p1, m_p5, m_p6, m_p2, m_p4, m_p3)
    Else
      v = G3d.VolumeTetraedro(m_p1, m_p5, m_p6, m_p3)
    End If
    VolumeCuneo = v

  End Function

  Public Function PesoCuneo() As G3dVettore

    Dim v As Double, p As Double

    v = VolumeCuneo()
    p = v * m_g_roc
    ' Weight points along -z. Both unit weights must share units, since weight and water forces
    ' are summed.
    PesoCuneo = -p * G3dVettore.VersoreKz

  End Function

  Public Function PressioneJ1() As G3dVettore

    Dim h As Double, a As Double, v As G3dVettore

    h = AltezzaPressione()
    a = AreaJ1()
    v = VersoreJ1()

    ' Force = coef^3 * g_acq * h * A / 6 along the joint normal. With coef 1, g_acq 0.00098, h
    ' 10 and A 30 the force is 0.049; coef 0.5 scales it by 0.125.
    PressioneJ1 = ((m_prn_j1j2_coef ^ 3.0) * m_g_acq * h * a / 6.0) * v

  End Function

  Public Function PressioneJ2() As G3dVettore

    Dim h As Double, a As Double, v As G3dVettore

    h = AltezzaPressione()
    a = AreaJ2()
    v = VersoreJ2()

    PressioneJ2 = ((m_prn_j1j2_coef ^ 3.0) * m_g_acq * h * a / 6.0) * v

  End Function

  Public Function PressioneJg() As G3dVettore

    Dim d23 As Boolean, h As Double, a As Double, v As G3dVettore

    d23 = GiuntoAttivo()
    If d23 Then
      h = AltezzaPressione()
      a = AreaJg()
      v = VersoreJg()

      PressioneJg = ((m_prn_jg_coef ^ 3.0) * m_g_acq * h * a / 6.0) * v
    Else
      PressioneJg = G3dVettore.Zero
    End If

  End Function

  Public Function RisultanteForzeEsterne() As G3dVettore

    Dim r As G3dVettore
    r = New G3dVettore
    For i As Integer = 0 To m_fe.Count - 1
      r += m_fe(i)
    Next
    RisultanteForzeEsterne = r

  End Function

  Public Function RisultanteForzaSismica() As G3dVettore

    Dim v As Double, p As Double, vz As G3dVettore, vf As G3dVettore

    v = VolumeCuneo()
    p = v * m_g_roc
    ' Positive kv adds load along the weight, downward.
    vz = -p * m_sis_kv * G3dVettore.VersoreKz
    vf = New G3dVettore(m_p3, m_p6)
    vf.w = 0.0                          'Per sicurezza, si assume la stessa direzione del vettore P3P6
    ' Modulo is set after w is cleared, so the length is exactly p*kh. For example, volume 100
    ' and g_roc 0.0025 give p 0.25, and kh 0.1 gives 0.025.
    vf.Modulo = p * m_sis_kh

    RisultanteForzaSismica = vz + vf

  End Function

  Public Function RisultanteTirantiAttivi() As G3dVettore

    Dim r As G3dVettore
    r = New G3dVettore
    For i As Integer = 0 To m_ta.Count - 1
      r += m_ta(i)
    Next
    RisultanteTirantiAttivi = r

  End Function

  Public Function RisultanteTirantiPassivi() As G3dVettore

    Dim r As G3dVettore
    r = New G3dVettore
    For i As Integer = 0 To m_tp.Count - 1
      r += m_tp(i)
    Next
    RisultanteTirantiPassivi = r

  End Function

  ''' <summary>
  ''' Results are written only here; changing any input afterwards leaves every Ris... property
  ''' stale until Calcola runs again.
  ''' </summary>
  Public Sub Calcola()

    Dim vj1 As G3dVettore, vj2 As G3dVettore, aj1 As Double, aj2 As Double
    Dim ra As G3dVettore, rp As G3dVettore

    vj1 = VersoreJ1()
    vj2 = VersoreJ2()
    aj1 = AreaJ1()
    aj2 = AreaJ2()

    'Forze generatrici dirette generatrici (rispetto all'escavazione)
    '-----------------------------------------------------------------------------------------------------------------------------------------------------------------------
    Dim p As G3dVettore, s As G3dVettore, pj1 As G3dVettore, pj2 As G3dVettore, pjg As G3dVettore, re As G3dVettore
    p = PesoCuneo()                                   'Peso del cuneo
    s = RisultanteForzaSismica()                      'Sisma
    pj1 = PressioneJ1()                               'Componente di pressione consederata attiva per il giunto 1
    pj2 = PressioneJ2()                               'Componente di pressione consederata attiva per il giunto 2
    pjg = PressioneJg()                               'Componente di pressione sul giunto tagliante
    re = RisultanteForzeEsterne()                     'Risultante forze esterne sul cuneo
    ' Active resultant: everything except passive anchors. Passive anchors stay in rp so that
    ' the sliding factor can be computed with and without them.
    ra = p                                            'Risultante delle forze generatrici attive
    ra += pj1                                         'Aggiungo la componente di pressione consederata attiva per il giunto 1
    ra += pj2                                         'Aggiungo la componente di pressione consederata attiva per il giunto 2
    ra += pjg                                         'Aggiungo la componente di pressione sul giunto tagliante
    ra += re                                          'Aggiungo la risultante delle forze esterne
    ra += s                                           'Aggiungo il sisma
    ra += RisultanteTirantiAttivi()                   'Aggiungo la risultante dei tiranti attivi

    rp = RisultanteTirantiPassivi()                   'Risultante dei tiranti passivi

    'Tipo e direzione di scivolamento conseguenti all'applicazione dei tiranti (o assenza di questi)
    '----------------------------------------------------------------------------------------------
    Dim uhr As G3dVettore
    Dim tj1 As G3dVettore, tj2 As G3dVettore, tj1j2 As G3dVettore
    uhr = ra
    uhr.Versore()
    ' For a unit normal n, (n x R) x n = R - (R.n)n. This is the part of R lying in the joint
    ' plane, which is the direction of sliding on that joint alone.
    tj1 = vj1.ProdVett(ra).ProdVett(vj1)
    tj1.Versore()
    tj2 = vj2.ProdVett(ra).ProdVett(vj2)
    tj2.Versore()
    ' The joint intersection line is turned to point along ra, so a two-joint slide always moves
    ' with the resultant.
    tj1j2 = vj1.ProdVett(vj2)
    tj1j2.Versore()
    If tj1j2 * ra < 0.0 Then
      tj1j2 *= -1.0
    End If

    ' Reset so that a case matching no branch is reported as Nessuno.
    m_r_ts = TipoScivolamento.Nessuno
    m_r_vs = G3dVettore.Zero

    ' A positive dot product with a joint normal means ra pulls the wedge off that joint. Losing
    ' both joints is a fall if ra has a component along the weight, and a lift if not.
    If ra * vj1 > 0.0 AndAlso
      ra * vj2 > 0.0 AndAlso
      ra * p >= 0.0 Then
      m_r_ts = TipoScivolamento.Caduta
      m_r_vs = uhr
    ElseIf ra * vj1 > 0.0 AndAlso
      ra * vj2 > 0.0 AndAlso
      ra * p < 0.0 Then
      m_r_ts = TipoScivolamento.Sollevamento
      m_r_vs = uhr
    ElseIf ra * vj1 <= 0.0 AndAlso
        tj1 * vj2 > 0.0 Then
      ' Sliding on J1 alone needs ra pressing on J1 and the in-plane direction moving away from
      ' J2. If no branch matches, the type stays Nessuno and every factor is set to 100.
      m_r_ts = TipoScivolamento.ScivolamentoSuJ1
      m_r_vs = tj1
    ElseIf ra * vj2 <= 0.0 AndAlso
        tj2 * vj1 > 0.0 Then
      m_r_ts = TipoScivolamento.ScivolamentoSuJ2
      m_r_vs = tj2
    ElseIf tj1 * vj2 <= 0.0 AndAlso
        tj2 * vj1 <= 0.0 Then
      ' Neither single-joint slide leaves the other joint, so the wedge runs along the J1/J2
      ' intersection.
      m_r_ts = TipoScivolamento.ScivolamentoSuJ1J2 : m_r_vs = tj1j2
    End If

    Select Case m_r_ts
      Case TipoScivolamento.Caduta,
        TipoScivolamento.Sollevamento
        'Se non c'è scivolamento, le forze normali sono nulle
        m_r_fnj1A = 0.0 : m_r_fnj2A = 0.0
        m_r_fnj1P = 0.0 : m_r_fnj2P = 0.0
      Case TipoScivolamento.ScivolamentoSuJ1
        m_r_fnj1A = -1.0 * ra * vj1
        m_r_fnj2A = 0.0
        m_r_fnj1P = -1.0 * rp * vj1
        m_r_fnj2P = 0.0
      Case TipoScivolamento.ScivolamentoSuJ2
        m_r_fnj1A = 0.0
        m_r_fnj2A = -1.0 * ra * vj2
        m_r_fnj1P = 0.0
        m_r_fnj2P = -1.0 * rp * vj2
      Case TipoScivolamento.ScivolamentoSuJ1J2
        ' Solves R = -N1*n1 - N2*n2 + t, with t along n1 x n2. Crossing with n2 and dotting with
        ' n1 x n2 isolates N1. The denominator is zero when the two joints are parallel.
        m_r_fnj1A = -(ra.ProdVett(vj2) * vj1.ProdVett(vj2)) / (vj1.ProdVett(vj2) * vj1.ProdVett(vj2))
        m_r_fnj2A = -(ra.ProdVett(vj1) * vj2.ProdVett(vj1)) / (vj2.ProdVett(vj1) * vj2.ProdVett(vj1))

        m_r_fnj1P = -(rp.ProdVett(vj2) * vj1.ProdVett(vj2)) / (vj1.ProdVett(vj2) * vj1.ProdVett(vj2))
        m_r_fnj2P = -(rp.ProdVett(vj1) * vj2.ProdVett(vj1)) / (vj2.ProdVett(vj1) * vj2.ProdVett(vj1))
      Case Else
        m_r_fnj1A = 0.0 : m_r_fnj2A = 0.0
        m_r_fnj1P = 0.0 : m_r_fnj2P = 0.0
    End Select

    'Determino la tensione media sui giunti
    'Nota: poichè non è noto il profilo di tensione, è possibile separare la NFj dalla Sj
    'essendosi ottenuta la NFj indipendentemente dal profilo di tensione
    If m_r_ts <> TipoScivolamento.Nessuno Then
      ' A sliding mode needs non-zero joint areas here. A joint that carries no load still has
      ' its force (0) divided by its area.
      m_r_sj1A = m_r_fnj1A / aj1
      m_r_sj2A = m_r_fnj2A / aj2
      m_r_sj1P = m_r_fnj1P / aj1
      m_r_sj2P = m_r_fnj2P / aj2
    Else
      m_r_sj1A = 0.0 : m_r_sj2A = 0.0
      m_r_sj1P = 0.0 : m_r_sj2P = 0.0
    End If

    'Resistenze sui giunti
    Dim tgf1 As Double, tgf2 As Double
    If m_r_ts <> TipoScivolamento.Nessuno Then
      ' Friction angles are in degrees: 30 gives tan 0.577.
      tgf1 = Tan((m_fi_j1 * PI) / 180.0)
      tgf2 = Tan((m_fi_j2 * PI) / 180.0)

      m_r_tj1c = m_coe_j1
      m_r_tj2c = m_coe_j2
      m_r_tj1A = m_r_sj1A * tgf1
      m_r_tj2A = m_r_sj2A * tgf2
      m_r_tj1P = m_r_sj1P * tgf1
      m_r_tj2P = m_r_sj2P * tgf2

    Else
      m_r_tj1c = 0.0 : m_r_tj2c = 0.0
      m_r_tj1A = 0.0 : m_r_tj2A = 0.0
      m_r_tj1P = 0.0 : m_r_tj2P = 0.0
    End If


    'Fattori di sicurezza
    Dim a1 As Double, a2 As Double
    ' Three factors are taken and the largest is kept. Overturning: -(rp.uhr)/(ra.uhr), where
    ' ra.uhr = |ra|. For example, |ra| = 10 and a passive component of -12 along uhr give 1.2.
    If m_r_ts <> TipoScivolamento.Nessuno Then
      ' Angle between the sliding direction and the joint plane. If m_r_vs lies in the plane,
      ' the angle is 0 and Cos gives 1, so the whole resistance acts.
      a1 = PI / 2.0 - G3d.AngoloMin(m_r_vs, vj1)
      a2 = PI / 2.0 - G3d.AngoloMin(m_r_vs, vj2)

      'Fattore di sicurezza al ribaltamento
      m_r_fsf = -((rp * uhr) / (ra * uhr))

      'Fattore di sicurezza allo scivolamento (senza tiranti passivi)
      m_r_fsu = (m_r_tj1c + m_r_tj1A) * aj1 * Cos(a1)
      m_r_fsu += (m_r_tj2c + m_r_tj2A) * aj2 * Cos(a2)
      ' Divided by the driving component of ra along the sliding direction.
      m_r_fsu /= (ra * m_r_vs)

      'Fattore di sicurezza allo scivolamento
      m_r_fss = -(rp * m_r_vs)
      ' Passive anchors both resist directly (-rp along m_r_vs) and add friction through their
      ' normal force.
      m_r_fss += (m_r_tj1c + m_r_tj1A + m_r_tj1P) * aj1 * Cos(a1)
      m_r_fss += (m_r_tj2c + m_r_tj2A + m_r_tj2P) * aj2 * Cos(a2)
      m_r_fss /= (ra * m_r_vs)

      'Fattore di sicuerzza allo scorrimento
      m_r_fs = Math.Max(Math.Max(m_r_fsf, m_r_fsu), m_r_fss)

    Else
      ' No mechanism found: 100 stands for a wedge that does not move.
      m_r_fsf = 100.0
      m_r_fsu = 100.0
      m_r_fss = 100.0
      m_r_fs = 100.0
    End If


  End Sub

  ''' <summary>
  ''' Water head. With a crack, it is the rise from P3 to its projection on the plane through P5
  ''' with normal VersoreJs. Without a crack, it is P3.z - P6.z.
  ''' </summary>
  Private Function AltezzaPressione() As Double

    Dim d23 As Boolean, h As Double, p As G3dPunto

    d23 = GiuntoAttivo()
    h = 0.0
    If d23 Then
      G3d.ProiettaPuntoSuPiano(m_p3, m_p5, Me.VersoreJs(), p)
      h = p.z - m_p3.z
    Else
      h = m_p3.z - m_p6.z
    End If
    AltezzaPressione = h

  End Function

End Class
