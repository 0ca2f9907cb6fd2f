''' <summary>
''' Owns a scene's elements, background, terrain, shared resources, lights and timer, and runs three
''' device passes over them. Disegna draws a frame to the device. CreaImmagine draws the same
''' content into an off-screen texture and returns it as a Bitmap. DXCercaElementoPixel casts a ray
''' through a pixel to find an element. Each pass first fills the shared drawing options with
''' resources, time and camera matrices and resets the transform, and the drawing passes paint
''' background, terrain and elements in that order.
''' </summary>
Public NotInheritable Class DirXScena
  Private m_ele As New DirXInsElementi
  Private m_sfo As New DirXSfondoAmbiente(False)
  Private m_ter As New DirXTerreno(False)
  Private m_ris As New DirXRisorse
  Private m_luc As New DirXLuci
  Private m_tem As New DirX.Tempo

  ''' <summary>
  ''' The timer starts with the scene, so time is already running for the first frame.
  ''' </summary>
  Public Sub New()
    m_tem.Avvia()
  End Sub

  Public ReadOnly Property Elementi() As DirXInsElementi
    Get
      Return m_ele
    End Get
  End Property

  Public ReadOnly Property SfondoAmbiente() As DirXSfondoAmbiente
    Get
      Return m_sfo
    End Get
  End Property

  Public ReadOnly Property Terreno() As DirXTerreno
    Get
      Return m_ter
    End Get
  End Property

  Public ReadOnly Property Risorse() As DirXRisorse
    Get
      Return m_ris
    End Get
  End Property

  Public ReadOnly Property Luci() As DirXLuci
    Get
      Return m_luc
    End Get
  End Property

  Public ReadOnly Property Tempo() As DirX.Tempo
    Get
      Return m_tem
    End Get
  End Property

  ''' <summary>
  ''' True only when the timer runs and at least one animated light holds a device slot, that is,
  ''' when successive frames can differ through light animation.
  ''' </summary>
  Public Function Dinamica() As Boolean
    If m_tem.Attivo = False Then Return False
    If m_luc.Animate = True Then Return True
    Return False
  End Function

  Public Sub Disegna(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByVal cam As DirXCamera, ByVal cr As Drawing.Rectangle)
    opzd.Risorse = m_ris
    ' The timer advances before its seconds and interval are copied, so animations see this
    ' frame's time. CreaImmagine and DXCercaElementoPixel do not advance it and reuse the time of
    ' the last Disegna.
    m_tem.Avanza()
    opzd.TempoAttivo = m_tem.Attivo
    opzd.TempoTotale = m_tem.Secondi
    opzd.TempoIntervallo = m_tem.Intervallo
    cam.DevImpostaMatrici(dis.Device, opzd, cr)
    ' Animated lights read this frame's time from opzd, which was filled just above.
    m_luc.DevAggiornaIlluminazione(dis.Device, opzd)
    ' Element drawing starts from an identity transform with no pending transform applied.
    opzd.TrasfApplica = False
    opzd.TrasfImpostaIdentita()
    dis.DevCancellaScena(opzd.ColoreSfondo)
    dis.DevAvviaScena()
    m_sfo.Disegna(dis, cam.DXPosizione, cam.DXZLontano)
    m_ter.Disegna(dis, opzd)
    m_ele.Disegna(dis, m_ris, opzd)
    dis.DevTerminaScena()
  End Sub

  Public Function CreaImmagine(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByVal cam As DirXCamera, ByVal bpix As Integer, ByVal hpix As Integer) As Drawing.Bitmap
    Dim bmp As Drawing.Bitmap
    ' Off-screen target of bpix by hpix with a 32-bit ARGB color format and a 16-bit depth buffer;
    ' the scene is drawn into the texture's first surface.
    Dim rtp As New Microsoft.DirectX.Direct3D.RenderToSurface(dis.Device, bpix, hpix, Microsoft.DirectX.Direct3D.Format.A8R8G8B8, False, Microsoft.DirectX.Direct3D.DepthFormat.D16)
    Dim txt As New Microsoft.DirectX.Direct3D.Texture(dis.Device, bpix, hpix, 1, Microsoft.DirectX.Direct3D.Usage.RenderTarget, Microsoft.DirectX.Direct3D.Format.A8R8G8B8, Microsoft.DirectX.Direct3D.Pool.Default)
    Dim sup As Microsoft.DirectX.Direct3D.Surface = txt.GetSurfaceLevel(0)
    opzd.Risorse = m_ris
    opzd.TempoAttivo = m_tem.Attivo
    opzd.TempoTotale = m_tem.Secondi
    opzd.TempoIntervallo = m_tem.Intervallo
    ' Camera matrices are set for the image rectangle so the aspect matches the bitmap; they stay
    ' that way until the next pass sets them again.
    cam.DevImpostaMatrici(dis.Device, opzd, New Drawing.Rectangle(0, 0, bpix, hpix))
    m_luc.DevAggiornaIlluminazione(dis.Device, opzd)
    opzd.TrasfApplica = False
    opzd.TrasfImpostaIdentita()
    rtp.BeginScene(sup, opzd.Superficie)
    ' Color and depth are cleared to the background color and the far depth 1.0 before drawing.
    sup.Device.Clear(Microsoft.DirectX.Direct3D.ClearFlags.Target Or Microsoft.DirectX.Direct3D.ClearFlags.ZBuffer, _
                     opzd.ColoreSfondo, 1.0, 0)
    m_sfo.Disegna(dis, cam.DXPosizione, cam.DXZLontano)
    m_ter.Disegna(dis, opzd)
    m_ele.Disegna(dis, m_ris, opzd)
    rtp.EndScene(Microsoft.DirectX.Direct3D.Filter.None)
    Dim str As Microsoft.DirectX.GraphicsStream = _
      Microsoft.DirectX.Direct3D.SurfaceLoader.SaveToStream(Microsoft.DirectX.Direct3D.ImageFileFormat.Bmp, sup, New Drawing.Rectangle(0, 0, bpix, hpix))
    ' The Bitmap copy makes the image independent of the stream, which is closed right after;
    ' every Direct3D object made here is then disposed.
    Dim img As Drawing.Image = Drawing.Image.FromStream(str)
    bmp = New Drawing.Bitmap(img)
    img.Dispose()
    str.Close()
    sup.Dispose()
    txt.Dispose()
    rtp.Dispose()
    Return bmp
  End Function

  Public Sub SalvaScreenshot(ByVal dis As DirXDisegnatore, ByVal nf As String, ByVal fof As Microsoft.DirectX.Direct3D.ImageFileFormat)
    ' Saves the first back buffer to file nf in format fof, then releases the surface.
    Dim sup As Microsoft.DirectX.Direct3D.Surface = dis.Device.GetBackBuffer(0, 0, Microsoft.DirectX.Direct3D.BackBufferType.Mono)
    Microsoft.DirectX.Direct3D.SurfaceLoader.Save(nf, fof, sup)
    sup.Dispose()
  End Sub

  Public Function DXCercaElementoPixel(ByVal dis As DirXDisegnatore, _
                                       ByVal opzd As DirX.OpzDisegno, _
                                       ByVal cam As DirXCamera, _
                                       ByVal cr As Drawing.Rectangle, _
                                       ByVal x As Integer, _
                                       ByVal y As Integer) _
                                       As String
    opzd.Risorse = m_ris
    opzd.TempoAttivo = m_tem.Attivo
    opzd.TempoTotale = m_tem.Secondi
    opzd.TempoIntervallo = m_tem.Intervallo
    cam.DevImpostaMatrici(dis.Device, opzd, cr)
    opzd.TrasfApplica = False
    opzd.TrasfImpostaIdentita()
    Dim e As DirXElemento
    Dim mav As Microsoft.DirectX.Matrix
    Dim o, v As Microsoft.DirectX.Vector3
    ' The pixel and the projection give a ray in camera space. The inverted view matrix carries it
    ' into world space, where CercaElemento tests the elements; a miss yields String.Empty.
    DirX.CalcolaRaggio(opzd.MatriceProiezione, cr, x, y, o, v)
    mav = Microsoft.DirectX.Matrix.Invert(opzd.MatriceVista)
    DirX.TrasformaRaggio(o, v, mav)
    e = m_ele.CercaElemento(dis, opzd, o, v)
    If e Is Nothing Then
      Return String.Empty
    Else
      Return e.InfoStringa
    End If
  End Function

  Public Sub SferaCircoscritta(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByRef c As Microsoft.DirectX.Vector3, ByRef r As Single)
    m_ele.SferaCircoscritta(dis, opzd, c, r)
  End Sub

  ''' <summary>
  ''' Releases the device resources of elements, background, terrain and shared resources; lights
  ''' and timer are not touched.
  ''' </summary>
  Friend Sub EliminaRisorse()
    m_ele.EliminaRisorse()
    m_sfo.EliminaRisorse()
    m_ter.EliminaRisorse()
    m_ris.RisorseElimina()
  End Sub
End Class
