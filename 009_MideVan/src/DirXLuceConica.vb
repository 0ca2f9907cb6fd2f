''' <summary>
''' Holds the settings of one spot light: position, axis direction, color, three attenuation terms,
''' range, inner and outer cone angles and an optional animation. DirXLuci reads these values when
''' it binds the light to a Direct3D slot. For an animated light, it passes each value to the
''' animation as the base to vary. The slot index it assigns is kept here so that later per-frame
''' updates reach the same device light.
''' </summary>
Public NotInheritable Class DirXLuceConica
  Private m_pos As G3dPunto
  Private m_vet As G3dVettore
  Private m_col As Drawing.Color
  ''' <summary>
  ''' Constant, linear and quadratic terms of the Direct3D attenuation 1/(att0 + att1·d + att2·d²).
  ''' With the defaults 0, 0, 0.2, a point 10 units away gets 1/(0.2·100) = 0.05 of the color.
  ''' </summary>
  Private m_att0, m_att1, m_att2 As Single
  ''' <summary>
  ''' Range beyond which Direct3D gives the light no effect; it is stored as Double and narrowed to
  ''' Single when sent to the device.
  ''' </summary>
  Private m_rag As Double
  ''' <summary>
  ''' Inner and outer cone angles in radians, as Direct3D reads them; Direct3D expects the inner one
  ''' to lie between zero and the outer one.
  ''' </summary>
  Private m_aai, m_aae As Double
  ''' <summary>
  ''' Optional animation; while it is Nothing, the light keeps its stored values on every frame.
  ''' </summary>
  Private m_ani As IDirXAniLuceConica
  ''' <summary>
  ''' Index of the device light slot this light occupies, or -1 when it has none; it is changed only
  ''' through LuceDevice.
  ''' </summary>
  Private m_ild As Integer

  Public Sub New()
    ' Default: white light at the origin along y, with only quadratic attenuation 0.2 and range
    ' 10000 as the point light, full within pi/8 of the axis and none beyond pi/4.
    Me.New(G3dPunto.Zero, G3dVettore.VersoreJy, Drawing.Color.White, 0, 0, 0.2F, 10000, Math.PI / 8, Math.PI / 4)
  End Sub

  ''' <summary>
  ''' Shorthand that sets the constant and linear attenuation terms to zero, so only distance
  ''' squared dims the light.
  ''' </summary>
  Public Sub New(ByVal pos As G3dPunto, ByVal vet As G3dVettore, ByVal col As Drawing.Color, ByVal att2 As Single, ByVal rag As Double, ByVal aai As Double, ByVal aae As Double)
    Me.New(pos, vet, col, 0, 0, att2, rag, aai, aae)
  End Sub

  Public Sub New(ByVal pos As G3dPunto, ByVal vet As G3dVettore, ByVal col As Drawing.Color, _
                 ByVal att0 As Single, ByVal att1 As Single, ByVal att2 As Single, _
                 ByVal rag As Double, ByVal aai As Double, ByVal aae As Double)
    Me.New(pos, vet, col, att0, att1, att2, rag, aai, aae, Nothing)
  End Sub

  ''' <summary>
  ''' Every other constructor ends here. The slot starts at -1 so the light counts as unbound until
  ''' lighting is set up on the device.
  ''' </summary>
  Public Sub New(ByVal pos As G3dPunto, ByVal vet As G3dVettore, ByVal col As Drawing.Color, _
                 ByVal att0 As Single, ByVal att1 As Single, ByVal att2 As Single, _
                 ByVal rag As Double, ByVal aai As Double, ByVal aae As Double, ByVal ani As IDirXAniLuceConica)
    m_pos = pos
    m_vet = vet
    m_col = col
    m_att0 = att0
    m_att1 = att1
    m_att2 = att2
    m_rag = rag
    m_aai = aai
    m_aae = aae
    m_ani = ani
    m_ild = -1
  End Sub

  Public Property Posizione() As G3dPunto
    Get
      Return m_pos
    End Get
    Set(ByVal val As G3dPunto)
      m_pos = val
    End Set
  End Property

  Public Property Direzione() As G3dVettore
    Get
      Return m_vet
    End Get
    Set(ByVal val As G3dVettore)
      m_vet = val
    End Set
  End Property

  Public Property Colore() As Drawing.Color
    Get
      Return m_col
    End Get
    Set(ByVal val As Drawing.Color)
      m_col = val
    End Set
  End Property

  Public Property AttenuazioneCost() As Single
    Get
      Return m_att0
    End Get
    Set(ByVal val As Single)
      m_att0 = val
    End Set
  End Property

  Public Property AttenuazioneLin() As Single
    Get
      Return m_att1
    End Get
    Set(ByVal val As Single)
      m_att1 = val
    End Set
  End Property

  Public Property AttenuazioneQuad() As Single
    Get
      Return m_att2
    End Get
    Set(ByVal val As Single)
      m_att2 = val
    End Set
  End Property

  Public Property Raggio() As Double
    Get
      Return m_rag
    End Get
    Set(ByVal val As Double)
      m_rag = val
    End Set
  End Property

  Public Property AngoloInterno() As Double
    Get
      Return m_aai
    End Get
    Set(ByVal val As Double)
      m_aai = val
    End Set
  End Property

  Public Property AngoloEsterno() As Double
    Get
      Return m_aae
    End Get
    Set(ByVal val As Double)
      m_aae = val
    End Set
  End Property

  Public Property Animazione() As IDirXAniLuceConica
    Get
      Return m_ani
    End Get
    Set(ByVal val As IDirXAniLuceConica)
      m_ani = val
    End Set
  End Property

  ''' <summary>
  ''' Friend, so only this assembly can change the slot binding that DirXLuci relies on to find and
  ''' update animated lights.
  ''' </summary>
  Friend Property LuceDevice() As Integer
    Get
      Return m_ild
    End Get
    Set(ByVal val As Integer)
      m_ild = val
    End Set
  End Property
End Class
