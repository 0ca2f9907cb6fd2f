' Collects the scene's directional, point and spot lights together with the ambient, diffuse and
' specular switches, and maps them onto Direct3D's fixed-function lights. DevImpostaIlluminazione
' must run first: it clears every device slot, hands slots to lights in list order until the
' device limit is reached, and writes each index back into the light. DevAggiornaIlluminazione,
' run each frame, then touches only lights that have both an animation and a slot. Animate reports
' whether any such light exists. Adding or removing lights changes nothing on the device until
' DevImpostaIlluminazione runs again.
Imports System.Collections.Generic
Imports Microsoft.DirectX.Direct3D

Public NotInheritable Class DirXLuci
  ''' <summary>
  ''' Ambient is on and white by default, while diffuse and specular are off, so a new set lights
  ''' the scene with ambient only and binds no device lights.
  ''' </summary>
  Private m_amb_att As Boolean = True
  Private m_amb_col As Drawing.Color = Drawing.Color.White
  Private m_dif_att As Boolean = False
  Private m_spe_att As Boolean = False
  Private m_dir As New List(Of DirXLuceDirezionale)
  Private m_pun As New List(Of DirXLucePuntuale)
  Private m_con As New List(Of DirXLuceConica)

  Public Property AttivaIlluminazioneAmbientale() As Boolean
    Get
      Return m_amb_att
    End Get
    Set(ByVal val As Boolean)
      m_amb_att = val
    End Set
  End Property

  Public Property ColoreIlluminazioneAmbientale() As Drawing.Color
    Get
      Return m_amb_col
    End Get
    Set(ByVal val As Drawing.Color)
      m_amb_col = val
    End Set
  End Property

  Public Property AttivaIlluminazioneDiffusa() As Boolean
    Get
      Return m_dif_att
    End Get
    Set(ByVal val As Boolean)
      m_dif_att = val
    End Set
  End Property

  Public Property AttivaIlluminazioneSpeculare() As Boolean
    Get
      Return m_spe_att
    End Get
    Set(ByVal val As Boolean)
      m_spe_att = val
    End Set
  End Property

  ''' <summary>
  ''' True when any of the three switches is on; when it is False, DevImpostaIlluminazione turns
  ''' Direct3D lighting off entirely.
  ''' </summary>
  Public ReadOnly Property IlluminazioneAttiva() As Boolean
    Get
      If m_amb_att = False AndAlso m_dif_att = False AndAlso _
         m_spe_att = False Then
        Return False
      End If
      Return True
    End Get
  End Property

  Public ReadOnly Property Numero() As Integer
    Get
      Return m_dir.Count + m_pun.Count + m_con.Count
    End Get
  End Property

  ''' <summary>
  ''' Count for one kind of light; a value outside the three known kinds gives 0 rather than an
  ''' error.
  ''' </summary>
  Public ReadOnly Property Numero(ByVal tipo As DirX.TipoLuce) As Integer
    Get
      Select Case tipo
        Case DirX.TipoLuce.Direzionale
          Return m_dir.Count
        Case DirX.TipoLuce.Puntuale
          Return m_pun.Count
        Case DirX.TipoLuce.Conico
          Return m_con.Count
        Case Else
          Return 0
      End Select
    End Get
  End Property

  ''' <summary>
  ''' Builds the direction vector from its three components; the light starts unbound and without
  ''' animation.
  ''' </summary>
  Public Sub AggiungiDirezionale(ByVal u As Double, ByVal v As Double, ByVal w As Double, ByVal col As Drawing.Color)
    m_dir.Add(New DirXLuceDirezionale(New G3dVettore(u, v, w), col))
  End Sub

  Public Sub AggiungiDirezionale(ByVal vet As G3dVettore, ByVal col As Drawing.Color)
    m_dir.Add(New DirXLuceDirezionale(vet, col))
  End Sub

  Public Sub AggiungiDirezionale(ByVal vet As G3dVettore, ByVal col As Drawing.Color, ByVal ani As IDirXAniLuceDirezionale)
    m_dir.Add(New DirXLuceDirezionale(vet, col, ani))
  End Sub

  ''' <summary>
  ''' Only the quadratic attenuation term is taken; the constant and linear terms are set to zero.
  ''' </summary>
  Public Sub AggiungiPuntuale(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal col As Drawing.Color, ByVal att2 As Single, ByVal rag As Double)
    m_pun.Add(New DirXLucePuntuale(New G3dPunto(x, y, z), col, att2, rag))
  End Sub

  Public Sub AggiungiPuntuale(ByVal pos As G3dPunto, ByVal col As Drawing.Color, ByVal att2 As Single, ByVal rag As Double)
    m_pun.Add(New DirXLucePuntuale(pos, col, att2, rag))
  End Sub

  Public Sub AggiungiPuntuale(ByVal pos As G3dPunto, ByVal col As Drawing.Color, ByVal att0 As Single, ByVal att1 As Single, ByVal att2 As Single, ByVal rag As Double)
    m_pun.Add(New DirXLucePuntuale(pos, col, att0, att1, att2, rag))
  End Sub

  Public Sub AggiungiPuntuale(ByVal pos As G3dPunto, ByVal col As Drawing.Color, ByVal att0 As Single, ByVal att1 As Single, ByVal att2 As Single, ByVal rag As Double, ByVal ani As IDirXAniLucePuntuale)
    m_pun.Add(New DirXLucePuntuale(pos, col, att0, att1, att2, rag, ani))
  End Sub

  ''' <summary>
  ''' As with point lights, this form sets the constant and linear attenuation to zero; the angles
  ''' are in radians.
  ''' </summary>
  Public Sub AggiungiConica(ByVal pos As G3dPunto, ByVal vet As G3dVettore, ByVal col As Drawing.Color, ByVal att2 As Single, ByVal rag As Double, ByVal aai As Double, ByVal aae As Double)
    m_con.Add(New DirXLuceConica(pos, vet, col, att2, rag, aai, aae))
  End Sub

  Public Sub AggiungiConica(ByVal pos As G3dPunto, ByVal vet As G3dVettore, ByVal col As Drawing.Color, _
                            ByVal att0 As Single, ByVal att1 As Single, ByVal att2 As Single, _
                            ByVal rag As Double, ByVal aai As Double, ByVal aae As Double)
    m_con.Add(New DirXLuceConica(pos, vet, col, att0, att1, att2, rag, aai, aae))
  End Sub
  Public Sub AggiungiConica(ByVal pos As G3dPunto, ByVal vet As G3dVettore, ByVal col As Drawing.Color, _
                            ByVal att0 As Single, ByVal att1 As Single, ByVal att2 As Single, _
                            ByVal rag As Double, ByVal aai As Double, ByVal aae As Double, ByVal ani As IDirXAniLuceConica)
    m_con.Add(New DirXLuceConica(pos, vet, col, att0, att1, att2, rag, aai, aae, ani))
  End Sub

  ''' <summary>
  ''' Removes the most recently added light of the given kind. On an empty list RemoveAt(-1) throws
  ''' ArgumentOutOfRangeException; an unknown kind does nothing.
  ''' </summary>
  Public Sub Rimuovi(ByVal tipo As DirX.TipoLuce)
    Select Case tipo
      Case DirX.TipoLuce.Direzionale
        m_dir.RemoveAt(m_dir.Count - 1)
      Case DirX.TipoLuce.Puntuale
        m_pun.RemoveAt(m_pun.Count - 1)
      Case DirX.TipoLuce.Conico
        m_con.RemoveAt(m_con.Count - 1)
    End Select
  End Sub

  ''' <summary>
  ''' Removes the light at ind and shifts later ones down by one, so their indices change; an ind
  ''' outside 0 to Count-1 throws ArgumentOutOfRangeException.
  ''' </summary>
  Public Sub Elimina(ByVal tipo As DirX.TipoLuce, ByVal ind As Integer)
    Select Case tipo
      Case DirX.TipoLuce.Direzionale
        m_dir.RemoveAt(ind)
      Case DirX.TipoLuce.Puntuale
        m_pun.RemoveAt(ind)
      Case DirX.TipoLuce.Conico
        m_con.RemoveAt(ind)
    End Select
  End Sub

  Public Sub Svuota()
    m_dir.Clear()
    m_pun.Clear()
    m_con.Clear()
  End Sub

  Public Sub Svuota(ByVal tipo As DirX.TipoLuce)
    Select Case tipo
      Case DirX.TipoLuce.Direzionale
        m_dir.Clear()
      Case DirX.TipoLuce.Puntuale
        m_pun.Clear()
      Case DirX.TipoLuce.Conico
        m_con.Clear()
    End Select
  End Sub

  ''' <summary>
  ''' True as soon as one light of any kind has an animation and a device slot. Before
  ''' DevImpostaIlluminazione has run, every slot is -1, so the result is False.
  ''' </summary>
  Friend Function Animate() As Boolean
    'DirectX- Luci
    For Each liu As DirXLuceDirezionale In m_dir
      If liu.Animazione IsNot Nothing AndAlso _
         liu.LuceDevice <> -1 Then
        Return True
      End If
    Next
    For Each liu As DirXLucePuntuale In m_pun
      If liu.Animazione IsNot Nothing AndAlso _
         liu.LuceDevice <> -1 Then
        Return True
      End If
    Next
    For Each liu As DirXLuceConica In m_con
      If liu.Animazione IsNot Nothing AndAlso _
         liu.LuceDevice <> -1 Then
        Return True
      End If
    Next
    Return False
  End Function

  '- DirectX
  Friend Sub DevImpostaIlluminazione(ByVal dev As Device)
    ' With every switch off, lighting is disabled and the method returns before touching slots, so
    ' device lights and stored indices stay as they were.
    If Me.IlluminazioneAttiva = False Then
      dev.RenderState.Lighting = False
      Return
    End If
    dev.RenderState.Lighting = True
    Dim ico As Integer
    ' Every device slot is switched off and every stored index reset before binding. Lights
    ' removed since the last call, or left without a slot this time, therefore no longer shine or
    ' get animated.
    For ico = 0 To dev.Lights.Count - 1
      dev.Lights(ico).Enabled = False
    Next
    For Each liu As DirXLuceDirezionale In m_dir
      liu.LuceDevice = -1
    Next
    For Each liu As DirXLucePuntuale In m_pun
      liu.LuceDevice = -1
    Next
    For Each liu As DirXLuceConica In m_con
      liu.LuceDevice = -1
    Next
    Dim dir_sup As Boolean = dev.DeviceCaps.VertexProcessingCaps.SupportsDirectionalLights
    Dim pos_sup As Boolean = dev.DeviceCaps.VertexProcessingCaps.SupportsPositionalLights
    Dim max_lig As Integer = dev.DeviceCaps.MaxActiveLights
    ' Without support for either light type, or with no active lights allowed, ambient is forced
    ' to white whatever the ambient switch and color say, and no light is bound.
    If dir_sup = False AndAlso pos_sup = False Then
      dev.RenderState.Ambient = Drawing.Color.White
      Return
    ElseIf max_lig = 0 Then
      dev.RenderState.Ambient = Drawing.Color.White
      Return
    Else
      ' Device lights are bound only when diffuse or specular lighting is on; with ambient alone,
      ' only the ambient color set below applies.
      If m_dif_att = True OrElse m_spe_att = True Then
        ' One counter numbers slots across all three kinds, so directional lights take the first
        ' slots, then point lights, then spot lights. With a limit of 8 and 3 directional, 4 point
        ' and 5 spot lights, the directional lights get slots 0 to 2 and the point lights 3 to 6.
        ' Only the first spot light gets slot 7, and the other four keep -1.
        Dim ild As Integer = 0
        'Luci Direzionali
        If dir_sup Then
          For Each liu As DirXLuceDirezionale In m_dir
            If ild >= max_lig Then Exit For
            dev.Lights(ild).Type = LightType.Directional
            dev.Lights(ild).Diffuse = liu.Colore
            ' Diffuse and specular both take the light's single color.
            dev.Lights(ild).Specular = liu.Colore
            ' Directions and positions go through DirX.LHVettore and DirX.LHPunto before reaching
            ' the device; the values stored on the light are left unchanged.
            dev.Lights(ild).Direction = DirX.LHVettore(liu.Direzione)
            dev.Lights(ild).Enabled = True
            liu.LuceDevice = ild
            ild += 1
          Next
        End If
        'Luci Puntuali
        If pos_sup Then
          For Each liu As DirXLucePuntuale In m_pun
            If ild >= max_lig Then Exit For
            dev.Lights(ild).Type = LightType.Point
            dev.Lights(ild).Diffuse = liu.Colore
            dev.Lights(ild).Specular = liu.Colore
            dev.Lights(ild).Position = DirX.LHPunto(liu.Posizione)
            dev.Lights(ild).Attenuation0 = liu.AttenuazioneCost
            dev.Lights(ild).Attenuation1 = liu.AttenuazioneLin
            dev.Lights(ild).Attenuation2 = liu.AttenuazioneQuad
            dev.Lights(ild).Range = Convert.ToSingle(liu.Raggio)
            dev.Lights(ild).Enabled = True
            liu.LuceDevice = ild
            ild += 1
          Next
          'Luci Coniche
          For Each liu As DirXLuceConica In m_con
            If ild >= max_lig Then Exit For
            dev.Lights(ild).Type = LightType.Spot
            dev.Lights(ild).Diffuse = liu.Colore
            dev.Lights(ild).Specular = liu.Colore
            dev.Lights(ild).Position = DirX.LHPunto(liu.Posizione)
            dev.Lights(ild).Direction = DirX.LHVettore(liu.Direzione)
            dev.Lights(ild).Attenuation0 = liu.AttenuazioneCost
            dev.Lights(ild).Attenuation1 = liu.AttenuazioneLin
            dev.Lights(ild).Attenuation2 = liu.AttenuazioneQuad
            dev.Lights(ild).Range = Convert.ToSingle(liu.Raggio)
            dev.Lights(ild).InnerConeAngle = Convert.ToSingle(liu.AngoloInterno)
            dev.Lights(ild).OuterConeAngle = Convert.ToSingle(liu.AngoloEsterno)
            dev.Lights(ild).Enabled = True
            liu.LuceDevice = ild
            ild += 1
          Next
        End If
      End If
    End If
    ' Reached except on the early returns: ambient uses the chosen color when switched on,
    ' otherwise black, so only bound lights contribute.
    If m_amb_att Then
      dev.RenderState.Ambient = m_amb_col
    Else
      dev.RenderState.Ambient = Drawing.Color.Black
    End If
  End Sub

  ''' <summary>
  ''' Per-frame update: copies the on/off state into the drawing options, then, if time is running,
  ''' recomputes every animated light that holds a slot. Slots come from the last
  ''' DevImpostaIlluminazione, so lights added since keep -1 and are skipped.
  ''' </summary>
  Friend Sub DevAggiornaIlluminazione(ByVal dev As Device, ByVal opzd As DirX.OpzDisegno)
    opzd.IlluminazioneAttiva = Me.IlluminazioneAttiva
    opzd.IlluminazioneSpeculareAttiva = Me.AttivaIlluminazioneSpeculare
    If opzd.TempoAttivo Then
      'Luci Direzionali
      For Each liu As DirXLuceDirezionale In m_dir
        ' Each light is switched off while its values change and on again afterwards. ImpostaTempo
        ' is called before any value is read, so the animation answers for this frame's total time
        ' and interval. Each getter receives the stored base value and returns the frame's value,
        ' leaving the light's own properties untouched.
        If liu.Animazione IsNot Nothing AndAlso _
           liu.LuceDevice <> -1 Then
          'Disattivo la luce
          dev.Lights(liu.LuceDevice).Enabled = False
          'Aggiorno l'animazione
          liu.Animazione.ImpostaTempo(opzd.TempoTotale, opzd.TempoIntervallo)
          'Aggiorno posizione, direzione....
          dev.Lights(liu.LuceDevice).Diffuse = liu.Animazione.Colore(liu.Colore)
          dev.Lights(liu.LuceDevice).Specular = liu.Animazione.Colore(liu.Colore)
          dev.Lights(liu.LuceDevice).Direction = DirX.LHVettore(liu.Animazione.Direzione(liu.Direzione))
          'Riattivo la luce
          dev.Lights(liu.LuceDevice).Enabled = True
        End If
      Next
      'Luci Puntuali
      For Each liu As DirXLucePuntuale In m_pun
        ' Point lights also animate position, the three attenuation terms and range; the range
        ' result is narrowed to Single.
        If liu.Animazione IsNot Nothing AndAlso _
           liu.LuceDevice <> -1 Then
          'Disattivo la luce
          dev.Lights(liu.LuceDevice).Enabled = False
          'Aggiorno l'animazione
          liu.Animazione.ImpostaTempo(opzd.TempoTotale, opzd.TempoIntervallo)
          'Aggiorno posizione, direzione....
          dev.Lights(liu.LuceDevice).Diffuse = liu.Animazione.Colore(liu.Colore)
          dev.Lights(liu.LuceDevice).Specular = liu.Animazione.Colore(liu.Colore)
          dev.Lights(liu.LuceDevice).Position = DirX.LHPunto(liu.Animazione.Posizione(liu.Posizione))
          dev.Lights(liu.LuceDevice).Attenuation0 = liu.Animazione.AttenuazioneCost(liu.AttenuazioneCost)
          dev.Lights(liu.LuceDevice).Attenuation1 = liu.Animazione.AttenuazioneLin(liu.AttenuazioneLin)
          dev.Lights(liu.LuceDevice).Attenuation2 = liu.Animazione.AttenuazioneQuad(liu.AttenuazioneQuad)
          dev.Lights(liu.LuceDevice).Range = Convert.ToSingle(liu.Animazione.Raggio(liu.Raggio))
          'Riattivo la luce
          dev.Lights(liu.LuceDevice).Enabled = True
        End If
      Next
      'Luci Coniche
      For Each liu As DirXLuceConica In m_con
        ' Spot lights animate everything a point light does, plus direction and both cone angles.
        If liu.Animazione IsNot Nothing AndAlso _
           liu.LuceDevice <> -1 Then
          'Disattivo la luce
          dev.Lights(liu.LuceDevice).Enabled = False
          'Aggiorno l'animazione
          liu.Animazione.ImpostaTempo(opzd.TempoTotale, opzd.TempoIntervallo)
          'Aggiorno posizione, direzione....
          dev.Lights(liu.LuceDevice).Diffuse = liu.Animazione.Colore(liu.Colore)
          dev.Lights(liu.LuceDevice).Specular = liu.Animazione.Colore(liu.Colore)
          dev.Lights(liu.LuceDevice).Position = DirX.LHPunto(liu.Animazione.Posizione(liu.Posizione))
          dev.Lights(liu.LuceDevice).Direction = DirX.LHVettore(liu.Animazione.Direzione(liu.Direzione))
          dev.Lights(liu.LuceDevice).Attenuation0 = liu.Animazione.AttenuazioneCost(liu.AttenuazioneCost)
          dev.Lights(liu.LuceDevice).Attenuation1 = liu.Animazione.AttenuazioneLin(liu.AttenuazioneLin)
          dev.Lights(liu.LuceDevice).Attenuation2 = liu.Animazione.AttenuazioneQuad(liu.AttenuazioneQuad)
          dev.Lights(liu.LuceDevice).Range = Convert.ToSingle(liu.Animazione.Raggio(liu.Raggio))
          dev.Lights(liu.LuceDevice).InnerConeAngle = Convert.ToSingle(liu.Animazione.AngoloInterno(liu.AngoloInterno))
          dev.Lights(liu.LuceDevice).OuterConeAngle = Convert.ToSingle(liu.Animazione.AngoloEsterno(liu.AngoloEsterno))
          'Riattivo la luce
          dev.Lights(liu.LuceDevice).Enabled = True
        End If
      Next
    End If
  End Sub
End Class
