''' <summary>
''' Holds one point light: position, color, the three attenuation terms, a range and an optional
''' animation, with the Direct3D slot index that DirXLuci fills in when it sets up lighting. An
''' animated light passes each stored value to its animation as the base for the frame's value, so
''' the stored values stay as set.
''' </summary>
Public NotInheritable Class DirXLucePuntuale
  Private m_pos As G3dPunto
  Private m_col As Drawing.Color
  ''' <summary>
  ''' Terms of 1/(att0 + att1·d + att2·d²). With only att2 = 0.2, a surface 5 units away receives
  ''' 1/(0.2·25) = 0.2 of the color.
  ''' </summary>
  Private m_att0, m_att1, m_att2 As Single
  Private m_rag As Double
  Private m_ani As IDirXAniLucePuntuale
  ''' <summary>
  ''' -1 means no device slot; DevImpostaIlluminazione resets it and assigns slots only while any
  ''' remain under the device limit.
  ''' </summary>
  Private m_ild As Integer

  ''' <summary>
  ''' Default: white light at the origin, quadratic attenuation 0.2 only, range 10000.
  ''' </summary>
  Public Sub New()
    Me.New(G3dPunto.Zero, Drawing.Color.White, 0, 0, 0.2, 10000)
  End Sub

  Public Sub New(ByVal pos As G3dPunto, ByVal col As Drawing.Color, ByVal att2 As Single, ByVal rag As Double)
    Me.New(pos, col, 0, 0, att2, rag)
  End Sub

  Public Sub New(ByVal pos As G3dPunto, ByVal col As Drawing.Color, ByVal att0 As Single, ByVal att1 As Single, ByVal att2 As Single, ByVal rag As Double)
    Me.New(pos, col, att0, att1, att2, rag, Nothing)
  End Sub

  Public Sub New(ByVal pos As G3dPunto, ByVal col As Drawing.Color, ByVal att0 As Single, ByVal att1 As Single, ByVal att2 As Single, ByVal rag As Double, ByVal ani As IDirXAniLucePuntuale)
    m_pos = pos
    m_col = col
    m_att0 = att0
    m_att1 = att1
    m_att2 = att2
    m_rag = rag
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

  Public Property Animazione() As IDirXAniLucePuntuale
    Get
      Return m_ani
    End Get
    Set(ByVal val As IDirXAniLucePuntuale)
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
