Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Elemento polilinea di colore
''' </summary>
<Serializable()> _
Friend NotInheritable Class DirXElePolilinea
  Inherits DirXElemento

  ''' <summary>
  ''' Vertices in Direct3D coordinates, drawn as a line strip: n vertices give n - 1 segments, so
  ''' 5 vertices give 4 lines and a single vertex gives none.
  ''' </summary>
  Private m_v() As CustomVertex.PositionColored
  Private m_scc As Vector3
  Private m_scr As Single

  ''' <summary>
  ''' Inizializza un elemento PolilineaColore
  ''' </summary>
  Friend Sub New(ByVal v As G3dPolilinea, ByVal col As Color)

    ' crea array vertici
    ReDim m_v(0 To v.NumVertici - 1)

    ' inizializza dati
    Dim i As Integer
    For i = 0 To v.NumVertici - 1
      ' Points are converted to Direct3D coordinates once here, so drawing needs no conversion;
      ' every vertex gets the same colour.
      m_v(i).Position = DirX.LHPunto(v.Vertice(i))
      m_v(i).Color = col.ToArgb()
    Next i

    ' calcola sfera
    CalcolaSfera()

  End Sub
  ''' <summary>
  ''' Inizializza un elemento PolilineaColore
  ''' </summary>
  Friend Sub New(ByVal v As G3dPolilinea, ByVal col As Color, _
                 ByVal st As DirX.EleStato, ByVal sinf As String)

    MyBase.New(st, sinf)

    ' crea array vertici
    ReDim m_v(0 To v.NumVertici - 1)

    ' inizializza dati
    Dim i As Integer
    For i = 0 To v.NumVertici - 1
      m_v(i).Position = DirX.LHPunto(v.Vertice(i))
      m_v(i).Color = col.ToArgb()
    Next i

    ' calcola sfera
    CalcolaSfera()

  End Sub

  ''' <summary>
  ''' Inizializza un elemento PolilineaColore
  ''' </summary>
  Friend Sub New(ByVal v() As G3dPunto, ByVal i As Integer, _
    ByVal n As Integer, ByVal col As Color)

    ' crea array vertici
    ReDim m_v(0 To n - 1)

    ' inizializza dati
    Dim k As Integer
    For k = 0 To n - 1
      ' Reads v(i) to v(i + n - 1), so i + n must not exceed the length of v; n = 0 gives an
      ' element with no vertices.
      m_v(k).Position = DirX.LHPunto(v(i + k))
      m_v(k).Color = col.ToArgb()
    Next k

    ' calcola sfera
    CalcolaSfera()

  End Sub
  ''' <summary>
  ''' Inizializza un elemento PolilineaColore
  ''' </summary>
  Friend Sub New(ByVal v() As G3dPunto, ByVal i As Integer, _
    ByVal n As Integer, ByVal col As Color, _
    ByVal st As DirX.EleStato, ByVal sinf As String)

    MyBase.New(st, sinf)

    ' crea array vertici
    ReDim m_v(0 To n - 1)

    ' inizializza dati
    Dim k As Integer
    For k = 0 To n - 1
      m_v(k).Position = DirX.LHPunto(v(i + k))
      m_v(k).Color = col.ToArgb()
    Next k

    ' calcola sfera
    CalcolaSfera()

  End Sub

  ''' <summary>
  ''' Inizializza un elemento PolilineaColore
  ''' </summary>
  Friend Sub New(ByVal e As DirXElePolilinea)

    ' classe base
    MyBase.New(e)

    ' clona
    m_v = CType(e.m_v.Clone(), CustomVertex.PositionColored())
    ' PositionColored is a structure, so the array clone above gives the copy its own vertices,
    ' shared with nothing in the source.
    m_scc = e.m_scc
    m_scr = e.m_scr

  End Sub

  ''' <summary>
  ''' Calcola la sfera circoscritta
  ''' </summary>
  Private Sub CalcolaSfera()

    ' verifica numero vertici dell'array
    If (m_v.Length <= 0) Then
      ' With no vertices the sphere is set to the origin with radius zero, so
      ' ComputeBoundingSphere is never called on an empty array.
      m_scc = Vector3.Empty
      m_scr = 0
    Else
      ' The format flags must match the PositionColored layout, or the vertex data is read with
      ' the wrong stride.
      m_scr = Geometry.ComputeBoundingSphere(m_v, _
        VertexFormats.Position Or VertexFormats.Diffuse, m_scc)
    End If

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
    ' A Direct3D matrix is needed because the vertices are already stored in Direct3D
    ' coordinates.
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

    ' imposta la linea
    DirX.ImpostaLinea(dis.Device, opzd)

    ' seleziona il vertice
    dis.Device.VertexFormat = VertexFormats.Position Or VertexFormats.Diffuse

    ' disegna (fewer than two vertices give no line, and nothing is drawn)
    If (m_v.Length > 1) Then dis.Device.DrawUserPrimitives(PrimitiveType.LineStrip, m_v.Length - 1, m_v)

  End Sub

  ''' <summary>
  ''' Intersezione con raggio
  ''' </summary>
  Protected Overrides Function EleIntersecaRaggio( _
   ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, _
   ByVal pr As Vector3, ByVal vr As Vector3, ByRef pi As Vector3) As Boolean

    '  esce
    Return False

  End Function

  ''' <summary>
  ''' Restituisce la sfera circoscritta all?elemento
  ''' </summary>
  Public Overrides Sub SferaCircoscritta( _
    ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, _
    ByRef c As Vector3, ByRef r As Single)

    ' verifica se trasformare
    If (opzd.TrasfApplica) Then

      ' restituisce
      c = Vector3.TransformCoordinate(m_scc, opzd.TrasfD3D)
      ' Radius scaled by the mean length of the transformed axes; a uniform scale of 3 gives (3 + 3 + 3)
      ' / 3 = 3, tripling it.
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

    ' classe base
    MyBase.EliminaRisorse()

  End Sub

  ''' <summary>
  ''' Esegue una copia profonda dell?elemento
  ''' </summary>
  Public Overrides Function Clone() As DirXElemento

    ' esegue
    Return New DirXElePolilinea(Me)

  End Function

  ''' <summary>
  ''' Indica se ogg contiene gli stessi dati dell?oggetto
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean

    '  stesso put, interfaccia o tipo non primitivo
    If (Not MyBase.Equals(obj)) Then Return False
    If (obj Is Nothing) Then Return False
    If (Not (TypeOf obj Is DirXElePolilinea)) Then Return False

    ' conversione tipo
    Dim e As DirXElePolilinea = CType(obj, DirXElePolilinea)

    ' controlla membri
    If (Not (m_v.Length = e.m_v.Length)) Then Return False
    Dim i As Integer
    For i = 0 To m_v.Length - 1
      ' Vertices are compared exactly; the sphere is not compared because it is derived from
      ' them.
      If (Not (m_v(i).Position = e.m_v(i).Position)) Then Return False
      If (Not (m_v(i).Color = e.m_v(i).Color)) Then Return False
    Next i

    ' ok
    Return True

  End Function

End Class
