Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Camera della scena 3D, in coordinate DirectX (Y verso l'alto, sinistrorse): posizione,
''' direzione di sguardo e verso l'alto, proiezione prospettica o ortogonale e piani di taglio.
''' </summary>
Public NotInheritable Class DirXCamera
  ''' <summary>Vertical field of view of the perspective projection.</summary>
  Private Const m_fov As Single = CSng(Math.PI / 4.0)
  ''' <summary>Near plane as a fraction of the far plane.</summary>
  Private Const m_rzv As Single = 0.0001!

  Private m_pos As Vector3
  Private m_dir As Vector3
  Private m_alt As Vector3
  ''' <summary>Distance from the camera to the point looked at; it sizes the orthogonal view.</summary>
  Private m_dfu As Single
  Private m_pro As DirX.TipoProiezione
  Private m_zfar As Single

  ''' <summary>A new camera stands 10 units south of the origin and looks north, in perspective.</summary>
  Public Sub New()
    m_pos = New Vector3(0.0!, 0.0!, -10.0!)
    m_dir = New Vector3(0.0!, 0.0!, 1.0!)
    m_alt = New Vector3(0.0!, 1.0!, 0.0!)
    m_dfu = 10.0!
    m_pro = DirX.TipoProiezione.Prospettica
    m_zfar = 10000.0!
  End Sub

  Public Property DXProiezione() As DirX.TipoProiezione
    Get
      Return m_pro
    End Get
    Set(ByVal value As DirX.TipoProiezione)
      m_pro = value
    End Set
  End Property

  ''' <summary>Far plane: objects farther from the camera are not drawn.</summary>
  Public Property DXZLontano() As Single
    Get
      Return m_zfar
    End Get
    Set(ByVal value As Single)
      m_zfar = value
    End Set
  End Property

  Public ReadOnly Property DXPosizione() As Vector3
    Get
      Return m_pos
    End Get
  End Property

  ''' <summary>Right-hand direction of the view: up × sight in the left-handed frame.</summary>
  Private ReadOnly Property Destra() As Vector3
    Get
      Return Vector3.Normalize(Vector3.Cross(m_alt, m_dir))
    End Get
  End Property

  ''' <summary>
  ''' Sets view, projection and viewport for the area cr, on the device and in opzd (MatriceVista,
  ''' MatriceProiezione, Superficie).
  ''' </summary>
  Public Sub DevImpostaMatrici(ByVal dev As Device, ByVal opzd As DirX.OpzDisegno, ByVal cr As Drawing.Rectangle)
    Dim asp As Single = CSng(Math.Max(cr.Width, 1)) / CSng(Math.Max(cr.Height, 1))
    Dim zn As Single = m_zfar * m_rzv
    Dim mv As Matrix = Matrix.LookAtLH(m_pos, m_pos + m_dir, m_alt)
    Dim mp As Matrix
    If m_pro = DirX.TipoProiezione.Ortogonale Then
      ' The orthogonal view shows at the focus distance what the perspective view shows there.
      Dim h As Single = 2.0! * m_dfu * CSng(Math.Tan(m_fov / 2.0!))
      mp = Matrix.OrthoLH(h * asp, h, zn, m_zfar)
    Else
      mp = Matrix.PerspectiveFovLH(m_fov, asp, zn, m_zfar)
    End If
    Dim vp As Viewport
    vp.X = cr.X
    vp.Y = cr.Y
    vp.Width = Math.Max(cr.Width, 1)
    vp.Height = Math.Max(cr.Height, 1)
    vp.MinZ = 0.0!
    vp.MaxZ = 1.0!
    opzd.MatriceVista = mv
    opzd.MatriceProiezione = mp
    opzd.Superficie = vp
    dev.Viewport = vp
    dev.Transform.View = mv
    dev.Transform.Projection = mp
  End Sub

  ''' <summary>
  ''' Keeps the direction and moves the camera back from centre c until the sphere of radius r fills
  ''' the narrower side of the area ad.
  ''' </summary>
  Public Sub DXTraslaOttimizza(ByVal ad As Drawing.Rectangle, ByVal c As Vector3, ByVal r As Single)
    If r <= 0.0! Then r = 1.0!
    Dim asp As Double = CDbl(Math.Max(ad.Width, 1)) / Math.Max(ad.Height, 1)
    Dim mezzo As Double = m_fov / 2.0
    If asp < 1.0 Then mezzo = Math.Atan(Math.Tan(mezzo) * asp)
    m_dfu = CSng(r / Math.Sin(mezzo))
    m_pos = c - m_dir * m_dfu
  End Sub

  ''' <summary>Sets the far plane just beyond the sphere of centre c and radius r.</summary>
  Public Sub DXImpostaZLontano(ByVal c As Vector3, ByVal r As Single)
    m_zfar = Math.Max((m_pos - c).Length() + 2.0! * Math.Max(r, 1.0!), 1.0!)
  End Sub

  ''' <summary>Looks from the named side (north is +y, up is +z in the application's frame).</summary>
  Public Sub DXVistaStandard(ByVal vs As DirX.VistaStandard)
    ' x east, y north: the camera stands on the named side and looks back across the scene.
    Dim da As Vector3
    Select Case vs Mod 8
      Case DirX.VistaStandard.DaNord : da = New Vector3(0, 0, 1)
      Case DirX.VistaStandard.DaSud : da = New Vector3(0, 0, -1)
      Case DirX.VistaStandard.DaOvest : da = New Vector3(-1, 0, 0)
      Case DirX.VistaStandard.DaEst : da = New Vector3(1, 0, 0)
      Case DirX.VistaStandard.DaNordOvest : da = New Vector3(-1, 0, 1)
      Case DirX.VistaStandard.DaNordEst : da = New Vector3(1, 0, 1)
      Case DirX.VistaStandard.DaSudOvest : da = New Vector3(-1, 0, -1)
      Case Else : da = New Vector3(1, 0, -1)
    End Select
    da.Normalize()
    ' The first eight look level, the next eight from above, the last eight from below, at 45°.
    If vs >= DirX.VistaStandard.DaNordSotto Then
      da.Y = -1.0!
    ElseIf vs >= DirX.VistaStandard.DaNordSopra Then
      da.Y = 1.0!
    End If
    m_dir = Vector3.Normalize(-da)
    m_alt = New Vector3(0, 1, 0)
    Ortogonalizza()
  End Sub

  ''' <summary>Looks along aob with asu upwards, both in the application's frame.</summary>
  Public Sub DXVistaVettore(ByVal aob As G3dVettore, ByVal asu As G3dVettore)
    Dim d As Vector3 = DirX.LHVettore(aob)
    If d.Length() = 0.0! Then Return
    m_dir = Vector3.Normalize(d)
    m_alt = DirX.LHVettore(asu)
    Ortogonalizza()
  End Sub

  ''' <summary>
  ''' Makes up square to the sight; an up along the sight is replaced by the world Y axis, or by Z
  ''' when the sight itself is vertical.
  ''' </summary>
  Private Sub Ortogonalizza()
    Dim a As Vector3 = m_alt - m_dir * Vector3.Dot(m_alt, m_dir)
    If a.Length() < 0.000001! Then
      a = New Vector3(0, 1, 0)
      a = a - m_dir * Vector3.Dot(a, m_dir)
      If a.Length() < 0.000001! Then a = New Vector3(0, 0, 1) - m_dir * m_dir.Z
    End If
    m_alt = Vector3.Normalize(a)
  End Sub

  Public Sub DXTraslaSguardo(ByVal d As Single)
    m_pos = m_pos + m_dir * d
    ' Moving forward brings the point looked at nearer, which zooms the orthogonal view.
    m_dfu = Math.Max(m_dfu - d, m_zfar * m_rzv)
  End Sub

  Public Sub DXTraslaDestra(ByVal d As Single)
    m_pos = m_pos + Destra * d
  End Sub

  Public Sub DXTraslaAlto(ByVal d As Single)
    m_pos = m_pos + m_alt * d
  End Sub

  ''' <summary>Rotates v by ang radians about the unit axis k (right-hand rule in these components).</summary>
  Private Shared Function Ruota(ByVal v As Vector3, ByVal k As Vector3, ByVal ang As Single) As Vector3
    Dim c As Single = CSng(Math.Cos(ang)), s As Single = CSng(Math.Sin(ang))
    Return v * c + Vector3.Cross(k, v) * s + k * (Vector3.Dot(k, v) * (1.0! - c))
  End Function

  ''' <summary>Tilts the sight: a positive angle looks down.</summary>
  Public Sub DXRuotaAlto(ByVal ang As Single)
    Dim k As Vector3 = Destra
    m_dir = Vector3.Normalize(Ruota(m_dir, k, ang))
    m_alt = Vector3.Normalize(Ruota(m_alt, k, ang))
  End Sub

  ''' <summary>Turns the sight: a positive angle turns left.</summary>
  Public Sub DXRuotaDestra(ByVal ang As Single)
    m_dir = Vector3.Normalize(Ruota(m_dir, m_alt, -ang))
  End Sub

  ''' <summary>Rolls about the sight: a positive angle rolls right.</summary>
  Public Sub DXRuotaSguardo(ByVal ang As Single)
    m_alt = Vector3.Normalize(Ruota(m_alt, m_dir, -ang))
  End Sub

  ''' <summary>Moves round centre c so that the sight tilts as in DXRuotaAlto(ang).</summary>
  Public Sub DXRuotaAlto(ByVal c As Vector3, ByVal ang As Single)
    Dim k As Vector3 = Destra
    m_pos = c + Ruota(m_pos - c, k, ang)
    DXRuotaAlto(ang)
  End Sub

  ''' <summary>Moves round centre c so that the sight turns as in DXRuotaDestra(ang).</summary>
  Public Sub DXRuotaDestra(ByVal c As Vector3, ByVal ang As Single)
    m_pos = c + Ruota(m_pos - c, m_alt, -ang)
    DXRuotaDestra(ang)
  End Sub
End Class
