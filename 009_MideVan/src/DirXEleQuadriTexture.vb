Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Elemento due triangoli Texture
''' </summary>
<Serializable()> _
Public NotInheritable Class DirXEleQuadriTexture
  Inherits DirXElemento

  Private m_v() As CustomVertex.PositionTextured
  ''' <summary>
  ''' Index into opzd.Risorse.Texture; a negative index or one at or past the count makes
  ''' EleDisegna return before any device state is set, so nothing is drawn.
  ''' </summary>
  Private m_it As Integer
  Private m_scc As Vector3
  Private m_scr As Single

  ''' <summary>
  ''' Inizializza un elemento QuadriTexture
  ''' </summary>
  Friend Sub New(ByVal v0 As G3dPunto, ByVal v1 As G3dPunto, _
    ByVal v2 As G3dPunto, ByVal v3 As G3dPunto, ByVal it As Integer)
    ' Default coordinates (0, 0), (1, 0), (1, 1), (0, 1) for v0 to v3, before the full
    ' constructor redistributes them.
    Me.New(v0, v1, v2, v3, it, 0.0F, 0.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, 1.0F)
  End Sub
  ''' <summary>
  ''' Inizializza un elemento QuadriTexture
  ''' </summary>
  Friend Sub New(ByVal v0 As G3dPunto, ByVal v1 As G3dPunto, _
    ByVal v2 As G3dPunto, ByVal v3 As G3dPunto, ByVal it As Integer, _
    ByVal st As DirX.EleStato, ByVal sinf As String)
    Me.New(v0, v1, v2, v3, it, 0.0F, 0.0F, 1.0F, 0.0F, 1.0F, 1.0F, 0.0F, 1.0F, st, sinf)
  End Sub

  ''' <summary>
  ''' Inizializza un elemento QuadriTexture
  ''' </summary>
  Friend Sub New(ByVal v0 As G3dPunto, ByVal v1 As G3dPunto, _
    ByVal v2 As G3dPunto, ByVal v3 As G3dPunto, ByVal it As Integer, _
    ByVal tu0 As Single, ByVal tv0 As Single, _
    ByVal tu1 As Single, ByVal tv1 As Single, _
    ByVal tu2 As Single, ByVal tv2 As Single, _
    ByVal tu3 As Single, ByVal tv3 As Single)

    ' State 0 and an empty info string are the defaults.
    Me.New(v0, v1, v2, v3, it, _
      tu0, tv0, tu1, tv1, tu2, tv2, tu3, tv3, CByte(0), String.Empty)

  End Sub
  ''' <summary>
  ''' Inizializza un elemento QuadriTexture
  ''' </summary>
  Friend Sub New(ByVal v0 As G3dPunto, ByVal v1 As G3dPunto, _
    ByVal v2 As G3dPunto, ByVal v3 As G3dPunto, ByVal it As Integer, _
    ByVal tu0 As Single, ByVal tv0 As Single, _
    ByVal tu1 As Single, ByVal tv1 As Single, _
    ByVal tu2 As Single, ByVal tv2 As Single, _
    ByVal tu3 As Single, ByVal tv3 As Single, _
    ByVal st As DirX.EleStato, ByVal sinf As String)

    MyBase.New(st, sinf)

    ' crea array vertici
    ReDim m_v(0 To 3)

    ' inizializza vertici
    m_v(0).Position = DirX.LHPunto(v3)
    m_v(0).Tu = tu3
    ' Tu and Tv come from different corners: v3 takes (tu3, tv0), v2 (tu2, tv1), v0 (tu0, tv3)
    ' and v1 (tu1, tv2). With the default coordinates v0 ends at (0, 1), v1 at (1, 1), v2 at (1,
    ' 0) and v3 at (0, 0).
    m_v(0).Tv = tv0
    m_v(1).Position = DirX.LHPunto(v2)
    m_v(1).Tu = tu2
    m_v(1).Tv = tv1
    m_v(2).Position = DirX.LHPunto(v0)
    m_v(2).Tu = tu0
    m_v(2).Tv = tv3
    m_v(3).Position = DirX.LHPunto(v1)
    m_v(3).Tu = tu1
    m_v(3).Tv = tv2
    m_it = it

    ' calcola sfera
    CalcolaSfera()

  End Sub

  ''' <summary>
  ''' Inizializza un elemento QuadriTexture
  ''' </summary>
  Friend Sub New(ByVal e As DirXEleQuadriTexture)
    MyBase.New(e)

    ' crea array vertici
    ReDim m_v(0 To 3)

    ' clona
    m_v = CType(e.m_v.Clone(), CustomVertex.PositionTextured())
    ' PositionTextured is a structure, so the array clone above gives the copy its own four
    ' vertices.
    m_it = e.m_it
    m_scc = e.m_scc
    m_scr = e.m_scr

  End Sub

  ''' <summary>
  ''' Calcola la sfera circoscritta
  ''' </summary>
  Private Sub CalcolaSfera()
    ' The format flags must match the PositionTextured layout, or the vertex data is read with
    ' the wrong stride.
    m_scr = Geometry.ComputeBoundingSphere(m_v, _
      VertexFormats.Position Or VertexFormats.Texture1, m_scc)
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
      ' Positions change in place while texture coordinates stay, and the sphere is recomputed
      ' afterwards.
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

    ' esce se indice negativo
    If (m_it < 0) Then Return

    ' esce se indice oltre
    If (m_it >= opzd.Risorse.Texture.Numero) Then Return

    ' imposta la matrice del mondo
    If (opzd.TrasfApplica = False) Then
      ' Vertices hold their final coordinates, so without the display transform the world matrix
      ' is the identity.
      dis.Device.Transform.World = Matrix.Identity
    Else
      dis.Device.Transform.World = opzd.TrasfD3D
    End If

    ' imposta gli attributi della primitiva
    DirX.ImpostaTextureSuperficie(dis.Device, opzd, m_it)

    ' seleziona il vertice
    dis.Device.VertexFormat = VertexFormats.Position Or VertexFormats.Texture1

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
      ' still hits; pi is set to the sphere centre, not to a point on the quad.
      pi = c
      Return True
    End If

    '  esce
    Return False

  End Function

  ''' <summary>
  ''' Restituisce la sfera che racchiude l'oggetto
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
    Return New DirXEleQuadriTexture(Me)

  End Function

  ''' <summary>
  ''' Indica se ogg contiene gli stessi dati dell?oggetto
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    '  stesso put, interfaccia o tipo non primitivo
    If (Not MyBase.Equals(obj)) Then Return False
    If (obj Is Nothing) Then Return False
    If (Not (TypeOf obj Is DirXEleQuadriTexture)) Then Return False

    ' conversione tipo
    Dim e As DirXEleQuadriTexture = CType(obj, DirXEleQuadriTexture)

    ' controlla membri
    If (Not (m_v.Length = e.m_v.Length)) Then Return False
    Dim i As Integer
    For i = 0 To m_v.Length - 1
      If (Not (m_v(i).Position = e.m_v(i).Position)) Then Return False
      ' Texture coordinates are compared exactly along with the positions.
      If (Not (m_v(i).Tu = e.m_v(i).Tu)) Then Return False
      If (Not (m_v(i).Tv = e.m_v(i).Tv)) Then Return False
    Next i
    ' The texture index is compared as well.
    If (Not (m_it = e.m_it)) Then Return False

    ' ok
    Return True

  End Function

End Class
