''' <summary>
''' Holds one directional light: its direction, its color and an optional animation, plus the
''' Direct3D slot index that DirXLuci assigns when it sets up lighting, where -1 means not bound.
''' </summary>
Public NotInheritable Class DirXLuceDirezionale
  Private m_vet As G3dVettore
  Private m_col As Drawing.Color
  Private m_ani As IDirXAniLuceDirezionale
  ''' <summary>
  ''' Stays -1 until DirXLuci binds the light to a device slot; unbound lights are skipped by the
  ''' animation updates.
  ''' </summary>
  Private m_ild As Integer

  ''' <summary>
  ''' Defaults to white light along the y unit vector, with no animation.
  ''' </summary>
  Public Sub New()
    Me.New(G3dVettore.VersoreJy, Drawing.Color.White)
  End Sub

  Public Sub New(ByVal vet As G3dVettore, ByVal col As Drawing.Color)
    Me.New(vet, col, Nothing)
  End Sub

  Public Sub New(ByVal vet As G3dVettore, ByVal col As Drawing.Color, ByVal ani As IDirXAniLuceDirezionale)
    m_vet = vet
    m_col = col
    m_ani = ani
    m_ild = -1
  End Sub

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

  Public Property Animazione() As IDirXAniLuceDirezionale
    Get
      Return m_ani
    End Get
    Set(ByVal val As IDirXAniLuceDirezionale)
      m_ani = val
    End Set
  End Property

  Friend Property LuceDevice() As Integer
    Get
      Return m_ild
    End Get
    Set(ByVal val As Integer)
      m_ild = val
    End Set
  End Property
End Class
