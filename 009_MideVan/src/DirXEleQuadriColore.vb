Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Elemento tre triangoli
''' </summary>
<Serializable()> _
Public NotInheritable Class DirXEleQuadriColore
  Inherits DirXElemento

  ''' <summary>
  ''' Corners are stored in the order v3, v2, v0, v1 and drawn as a triangle strip of 2 triangles:
  ''' (v3, v2, v0) and (v2, v0, v1), which share the diagonal v2-v0 and together cover the quad.
  ''' </summary>
  Private m_v() As CustomVertex.PositionColored
  Private m_scc As Vector3
  Private m_scr As Single
  Private m_ab As Boolean

  ''' <summary>
  ''' Inizializza un elemento QuadriColore
  ''' </summary>
  Friend Sub New(ByVal v0 As G3dPunto, ByVal v1 As G3dPunto, _
    ByVal v2 As G3dPunto, ByVal v3 As G3dPunto, ByVal c As Color)
    ' One colour for all four corners.
    Me.New(v0, v1, v2, v3, c, c, c, c)
  End Sub
  ''' <summary>
  ''' Inizializza un elemento QuadriColore
  ''' </summary>
  Friend Sub New(ByVal v0 As G3dPunto, ByVal v1 As G3dPunto, _
    ByVal v2 As G3dPunto, ByVal v3 As G3dPunto, _
    ByVal c0 As Color, ByVal c1 As Color, _
    ByVal c2 As Color, ByVal c3 As Color)
    ' State 0 and an empty info string are the defaults.
    Me.New(v0, v1, v2, v3, c0, c1, c2, c3, CByte(0), String.Empty)
  End Sub

  ''' <summary>
  ''' Inizializza un elemento QuadriColore
  ''' </summary>
  Friend Sub New(ByVal v0 As G3dPunto, ByVal v1 As G3dPunto, _
    ByVal v2 As G3dPunto, ByVal v3 As G3dPunto, _
    ByVal c0 As Color, ByVal c1 As Color, _
    ByVal c2 As Color, ByVal c3 As Color, _
    ByVal st As DirX.EleStato, ByVal sinf As String)

    MyBase.New(st, sinf)

    ' crea array vertici
    ReDim m_v(0 To 3)

    ' inizializza vertici
    m_v(0).Position = DirX.LHPunto(v3)
    m_v(0).Color = c3.ToArgb()
    m_v(1).Position = DirX.LHPunto(v2)
    m_v(1).Color = c2.ToArgb()
    m_v(2).Position = DirX.LHPunto(v0)
    m_v(2).Color = c0.ToArgb()
    m_v(3).Position = DirX.LHPunto(v1)
    m_v(3).Color = c1.ToArgb()

    ' calcola sfera
    CalcolaSfera()

    ' determina se e` opaco
    m_ab = False
    ' Any corner with alpha below 255 sets the blending flag passed to ImpostaColoreSuperficie.
    If (c0.A <> 255 OrElse c1.A <> 255 OrElse c2.A <> 255 OrElse c3.A <> 255) Then
      m_ab = True
    End If

  End Sub

  ''' <summary>
  ''' Inizializza un elemento QuadriColore
  ''' </summary>
  Friend Sub New(ByVal e As DirXEleQuadriColore)
    MyBase.New(e)

    ' crea array vertici
    ReDim m_v(0 To 3)

    ' clona
    m_v = CType(e.m_v.Clone(), CustomVertex.PositionColored())
    ' PositionColored is a structure, so the array clone above gives the copy its own four
    ' vertices.
    m_scc = e.m_scc
    m_scr = e.m_scr
    m_ab = e.m_ab

  End Sub

  ''' <summary>
  ''' Calcola la sfera circoscritta
  ''' </summary>
  Private Sub CalcolaSfera()
    ' m_v always holds four vertices, since every constructor fills four, so no empty check is
    ' needed here.
    m_scr = Geometry.ComputeBoundingSphere(m_v, _
      VertexFormats.Position Or VertexFormats.Diffuse, m_scc)
  End Sub

  ''' <summary>
  ''' Indica se l'elemento e' in grado di calcolare i propri limiti
  ''' </summary>
  Protected Overrides ReadOnly Property EleHaLimiti() As Boolean
    Get
      Return True
    End Get
  End Property

  ''' <summary>
  ''' Trasforma preservando le caratteristiche dell'elemento
  ''' </summary>
  Protected Overrides Sub EleTrasforma(ByVal tr As G3dTrasf)

    ' ottieni la matrice di trasformazione
    Dim mm As Matrix
    mm = DirX.LHTrasfGenerica(tr)

    ' trasforma
    Dim i As Integer
    For i = 0 To m_v.Length - 1
      ' Positions are changed in place and the sphere is recomputed, so the stored sphere always
      ' follows the vertices.
      m_v(i).Position = Vector3.TransformCoordinate(m_v(i).Position, mm)
    Next i

    ' calcola sfera
    CalcolaSfera()

  End Sub

  ''' <summary>
  ''' Disegna l'elemento
  ''' </summary>
  Protected Overrides Sub EleDisegna( _
    ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, _
    ByVal opzd As DirX.OpzDisegno)

    ' imposta la matrice del mondo
    If (opzd.TrasfApplica = False) Then
      ' Vertices hold their final coordinates, so without the display transform the world matrix
      ' is the identity.
      dis.Device.Transform.World = Matrix.Identity
    Else
      dis.Device.Transform.World = opzd.TrasfD3D
    End If

    ' imposta gli attributi della primitiva
    DirX.ImpostaColoreSuperficie(dis.Device, opzd, m_ab)

    ' seleziona il vertice
    dis.Device.VertexFormat = VertexFormats.Position Or VertexFormats.Diffuse

    ' disegna
    dis.Device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2, m_v)

  End Sub

  ''' <summary>
  ''' Intersezione con raggio
  ''' </summary>
  Protected Overrides Function EleIntersecaRaggio( _
   ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, _
   ByVal pr As Vector3, ByVal vr As Vector3, ByRef pi As Vector3) As Boolean

    Dim c As Vector3
    Dim r As Single

    ' verifica se trasformare
    If (opzd.TrasfApplica) Then

      ' restituisce
      c = Vector3.TransformCoordinate(m_scc, opzd.TrasfD3D)
      ' Radius scaled by the mean length of the transformed axes; a uniform scale of 2 gives (2 + 2 + 2)
      ' / 3 = 2, doubling it.
      r = m_scr * ScalaMediaAssi(opzd.TrasfD3D)

    Else

      ' restituisce
      c = m_scc
      r = m_scr

    End If

    ' intersezione con punto
    If (Geometry.SphereBoundProbe(c, r, pr, vr)) Then
      ' Only the bounding sphere is tested, so a ray passing near a corner outside the quad
      ' still hits; pi is set to the sphere centre, not to a point on the quad. On a miss pi is
      ' left untouched.
      pi = c
      Return True
    End If

    '  esce
    Return False

  End Function

  ''' <summary>
  ''' Restitusce la sfera che racchiude l'oggetto
  ''' </summary>
  Public Overrides Sub SferaCircoscritta( _
    ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, _
    ByRef c As Vector3, ByRef r As Single)

    ' verifica se trasformare
    If (opzd.TrasfApplica) Then

      ' restituisce
      c = Vector3.TransformCoordinate(m_scc, opzd.TrasfD3D)
      r = m_scr * ScalaMediaAssi(opzd.TrasfD3D)

    Else

      ' restituisce
      c = m_scc
      r = m_scr

    End If

  End Sub

  ''' <summary>
  ''' Elimina riferimenti con l'oggetto Risorse, 
  ''' in modo che l'oggetto possa essere distrutto dal GarbageCollector
  ''' </summary>
  Public Overrides Sub EliminaRisorse()

    MyBase.EliminaRisorse()

  End Sub

  ''' <summary>
  ''' Esegue una copia profonda dell?elemento
  ''' </summary>
  Public Overrides Function Clone() As DirXElemento

    ' esegue
    Return New DirXEleQuadriColore(Me)

  End Function

  ''' <summary>
  ''' Indica se ogg contiene gli stessi dati dell?oggetto
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    '  stesso put, interfaccia o tipo non primitivo
    If (Not MyBase.Equals(obj)) Then Return False
    If (obj Is Nothing) Then Return False
    If (Not (TypeOf obj Is DirXEleQuadriColore)) Then Return False

    ' conversione tipo
    Dim e As DirXEleQuadriColore = CType(obj, DirXEleQuadriColore)

    ' controlla membri
    If (Not (m_v.Length = e.m_v.Length)) Then Return False
    Dim i As Integer
    For i = 0 To m_v.Length - 1
      ' Positions and colours are compared exactly; the sphere is not compared because it is
      ' derived from them.
      If (Not (m_v(i).Position = e.m_v(i).Position)) Then Return False
      If (Not (m_v(i).Color = e.m_v(i).Color)) Then Return False
    Next i
    ' m_ab derives from the colours but is compared as well.
    If (Not (m_ab = e.m_ab)) Then Return False

    ' ok
    Return True

  End Function

End Class
