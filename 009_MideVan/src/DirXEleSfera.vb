Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Elemento sfera
''' </summary>
<Serializable()> _
Friend NotInheritable Class DirXEleSfera
  Inherits DirXElementoMeshMateriale

  ''' <summary>
  ''' Slices and stacks passed to Mesh.Sphere; raising them adds triangles to every sphere.
  ''' </summary>
  Private Const m_nl0 As Integer = 12
  Private Const m_nl1 As Integer = 12

  Private m_c As G3dPunto
  Private m_r As Double

  ''' <summary>
  ''' Restituisce un elemento Sfera (costruttore)
  ''' </summary>
  Friend Sub New(ByVal c As G3dPunto, ByVal r As Double, ByVal col As Color)
    MyBase.New(col)
    m_c = c
    m_r = r
  End Sub
  ''' <summary>
  ''' Restituisce un elemento Sfera (costruttore)
  ''' </summary>
  Friend Sub New(ByVal c As G3dPunto, ByVal r As Double, ByVal col As Color, _
                 ByVal st As DirX.EleStato, ByVal sinf As String)
    MyBase.New(col, st, sinf)
    m_c = c
    m_r = r
  End Sub

  ''' <summary>
  ''' Restituisce un elemento Sfera (costruttore)
  ''' </summary>
  Friend Sub New(ByVal e As DirXEleSfera)
    MyBase.New(e)
    m_c = e.m_c
    m_r = e.m_r
  End Sub

  ''' <summary>
  ''' Restituisce il Mesh associato al LHDevice, possibilmente creandolo
  ''' </summary>
  Protected Overrides Function EleMeshCreaMesh(ByVal dev As Device) As Mesh
    ' The mesh is built around the origin with the radius baked into its vertices; the centre
    ' enters only through the world matrix.
    Return Microsoft.DirectX.Direct3D.Mesh.Sphere(dev, System.Convert.ToSingle(m_r), m_nl0, m_nl1)
  End Function

  ''' <summary>
  ''' Restituisce la matrice mondo associata all'elemento Mesh
  ''' </summary>
  Protected Overrides Function EleMeshCreaMatriceMondo( _
    ByVal opzd As DirX.OpzDisegno) As Matrix

    Dim mm As Matrix

    ' ottieni la matrice di trasformazione
    mm = DirX.LHTrasfTraslazione(m_c.x, m_c.y, m_c.z)

    ' Row vectors: the move to the centre is applied first, then the display transform.
    If (opzd.TrasfApplica) Then
      mm *= opzd.TrasfD3D
    End If

    Return mm
  End Function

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

    ' elimina mesh
    MeshElimina()

    ' trasforma
    m_c = tr.Trasforma(m_c)
    ' Because the radius lives in the mesh vertices, the mesh was dropped above and is rebuilt
    ' from the new radius at the next draw.
    m_r = tr.Trasforma(m_r)

  End Sub

  ''' <summary>
  ''' Disegna l'elemento
  ''' </summary>
  Protected Overrides Sub EleDisegna( _
    ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, _
    ByVal opzd As DirX.OpzDisegno)

    ' predisponi mesh
    If (Not MeshPredisponi(dis, opzd)) Then Return

    ' imposta la matrice del mondo
    dis.Device.Transform.World = EleMeshCreaMatriceMondo(opzd)

    ' imposta il materiale
    DirX.ImpostaMaterialeSolido(dis.Device, opzd, Colore)

    ' disegna
    MeshDisegna(dis, opzd)

  End Sub

  ''' <summary>
  ''' Restituisce la sfera circoscritta all?elemento
  ''' </summary>
  Public Overrides Sub SferaCircoscritta( _
    ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, _
    ByRef c As Vector3, ByRef r As Single)

    ' The mesh is centred on the origin, so transforming the origin gives the placed centre. The
    ' radius is scaled by the mean length of the transformed axes: a uniform scale of 2 gives r * (2 + 2
    ' + 2) / 3 = 2r, and a pure translation leaves r unchanged.
    Dim mm As Matrix

    ' ottieni la matrice di trasformazione
    mm = EleMeshCreaMatriceMondo(opzd)

    ' trasforma il centro
    c = Vector3.TransformCoordinate(New Vector3, mm)

    ' scala il raggio
    r = System.Convert.ToSingle(m_r) * ScalaMediaAssi(mm)

  End Sub

  ''' <summary>
  ''' Esegue una copia profonda dell'elemento
  ''' </summary>
  Public Overrides Function Clone() As DirXElemento

    ' esegue
    Return New DirXEleSfera(Me)

  End Function

  ''' <summary>
  ''' Indica se ogg contiene gli stessi dati dell?oggetto
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    '  stesso put, interfaccia o tipo non primitivo
    If (Not MyBase.Equals(obj)) Then Return False
    If (obj Is Nothing) Then Return False
    If (Not (TypeOf obj Is DirXEleSfera)) Then Return False

    ' conversione tipo
    Dim e As DirXEleSfera = CType(obj, DirXEleSfera)

    ' controlla membri
    If (m_c <> e.m_c) Then Return False
    ' Centre and radius are compared exactly, with no tolerance.
    If (m_r <> e.m_r) Then Return False

    ' ok
    Return True

  End Function

End Class
