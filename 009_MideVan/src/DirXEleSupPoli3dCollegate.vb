Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Elemento superficie a partire dalle linee direttrici di due poligonali 3D di pari numerod i vertici
''' </summary>
<Serializable()> _
Friend NotInheritable Class DirXEleSupPoli3dCollegate
  Inherits DirXElementoMeshMateriale

  Private m_pol0 As G3dPolilinea                 ' polilinea piu` bassa
  Private m_pol1 As G3dPolilinea                 ' polilinea piu` alta
  Private m_nl As Integer                        ' numero di livelli di suddivisione per ogni curva elementare
  Private m_eb As Boolean                        ' vero per disegnare bordo

  ''' <summary>
  ''' Inizializza un elemento 
  ''' </summary>
  Friend Sub New(ByVal pol0 As G3dPolilinea, ByVal pol1 As G3dPolilinea, _
                 ByVal nl As Integer, ByVal col As Color)
    MyBase.New(col)
    m_pol0 = pol0
    m_pol1 = pol1
    m_nl = nl
    m_eb = False
  End Sub

  ''' <summary>
  ''' Inizializza un elemento 
  ''' </summary>
  Friend Sub New(ByVal pol0 As G3dPolilinea, ByVal pol1 As G3dPolilinea, _
                 ByVal nl As Integer, ByVal col As Color, _
                 ByVal eb As Boolean, ByVal st As DirX.EleStato, ByVal sinf As String)
    MyBase.New(col, st, sinf)
    m_pol0 = pol0
    m_pol1 = pol1
    m_nl = nl
    m_eb = eb
  End Sub

  ''' <summary>
  ''' Inizializza un elemento 
  ''' </summary>
  Friend Sub New(ByVal e As DirXEleSupPoli3dCollegate)
    MyBase.New(e)
    ' The copy gets its own polylines, so transforming it later leaves the source unchanged.
    m_pol0 = e.m_pol0.Clone()
    m_pol1 = e.m_pol1.Clone()
    m_nl = e.m_nl
    m_eb = e.m_eb
  End Sub

  ''' <summary>
  ''' Restituisce il Mesh associato al LHDevice, possibilmente creandolo
  ''' </summary>
  Protected Overrides Function EleMeshCreaMesh(ByVal dev As Device) As Mesh
    Return DirX.CreaMeshSupPoli3dCollegate(dev, m_pol0, m_pol1, m_nl)
  End Function

  ''' <summary>
  ''' Restituisce la matrice mondo associata all'elemento Mesh
  ''' </summary>
  Protected Overrides Function EleMeshCreaMatriceMondo( _
    ByVal opzd As DirX.OpzDisegno) As Matrix
    If (opzd.TrasfApplica) Then
      ' The mesh vertices come straight from the polyline coordinates, so no further placement
      ' is needed beyond the display transform.
      Return opzd.TrasfD3D
    Else
      Return Matrix.Identity
    End If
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
    ' The mesh must be dropped first, otherwise the next draw would reuse geometry built from
    ' the old polylines.
    MeshElimina()
    m_pol0.Trasforma(tr)
    m_pol1.Trasforma(tr)
  End Sub

  ''' <summary>
  ''' Disegna l'elemento
  ''' </summary>
  Protected Overrides Sub EleDisegna( _
    ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, _
    ByVal opzd As DirX.OpzDisegno)

    Dim nv As Integer
    Dim ni As Integer

    ' predisponi mesh
    If (Not MeshPredisponi(dis, opzd)) Then Return

    ' imposta la matrice del mondo
    dis.Device.Transform.World = EleMeshCreaMatriceMondo(opzd)

    ' imposta il materiale
    DirX.ImpostaMaterialeSuperficie(dis.Device, opzd, Colore)

    ' disegna
    MeshDisegna(dis, opzd)

    ' disegna il bordo
    If (m_eb AndAlso Not WireFrameAttiva) Then
      ' Reached only when a border is requested and wireframe is off. ni and nv start at zero;
      ' the draw below uses the values this call leaves in them.
      DirX.BCImpostaLineePoli3DCollegate(dis, m_pol0, m_pol1, ni, nv)
      ' Set after the surface is drawn, so the wireframe colour only affects the border lines.
      DirX.ImpostaWireFrame(dis.Device, WireFrameColore)
      ' ni is passed as the vertex count and nv as the line count, following the
      ' DrawIndexedPrimitives argument order.
      dis.Device.DrawIndexedPrimitives(PrimitiveType.LineList, 0, 0, ni, 0, nv)
    End If

  End Sub

  ''' <summary>
  ''' Esegue una copia profonda dell'elemento
  ''' </summary>
  Public Overrides Function Clone() As DirXElemento

    ' esegue
    Return New DirXEleSupPoli3dCollegate(Me)

  End Function

  ''' <summary>
  ''' Indica se ogg contiene gli stessi dati dell'oggetto
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    '  stesso put, interfaccia o tipo non primitivo
    If (Not MyBase.Equals(obj)) Then Return False
    If (obj Is Nothing) Then Return False
    If (Not (TypeOf obj Is DirXEleSupPoli3dCollegate)) Then Return False

    ' conversione tipo
    Dim e As DirXEleSupPoli3dCollegate = CType(obj, DirXEleSupPoli3dCollegate)

    ' controlla
    If (Not Object.Equals(m_pol0, e.m_pol0)) Then Return False
    ' Object.Equals gives true when both polylines are Nothing and false when only one is.
    If (Not Object.Equals(m_pol1, e.m_pol1)) Then Return False
    If (Not (m_nl = e.m_nl)) Then Return False
    If (Not (m_eb = e.m_eb)) Then Return False

    ' ok
    Return True

  End Function

End Class
