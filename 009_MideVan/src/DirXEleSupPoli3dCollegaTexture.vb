' Builds and draws a textured surface that joins two 3D polylines. The mesh is built by
' DirX.CreaMeshSupPoli3dCollegate from both polylines, the U0..V1 texture range held by the base
' class, and the section side count. The mesh is rebuilt only on demand: EleTrasforma changes the
' polylines in place and calls MeshElimina, so the next MeshPredisponi in EleDisegna recreates the
' mesh from the moved points. Drawing sets the world matrix, binds texture m_it and draws the
' mesh, then can overlay the edge lines in the wireframe colour.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Superficie definita da due spezzate 3d delle quali collega i punti con 
''' segmenti e quadrangola la superficie collegando i punti e texturizzando.
''' </summary>
<Serializable()> Public NotInheritable Class DirXEleSupPoli3dCollegaTexture
  Inherits DirXElementoMeshTexture

#Region "Dati membro privati"
  '''<summary>Prima polilinea</summary>
  Private m_pol0 As G3dPolilinea
  '''<summary>Seconda polilinea</summary>
  Private m_pol1 As G3dPolilinea
  '''<summary>Numero di lati sezione</summary>
  Private m_nl As Int32
  '''<summary>Indice della texture della superficie</summary>
  Private m_it As Int32
  '''<summary>Elemento evidenziato attraverso i bordi</summary>
  Private m_eb As Boolean
#End Region

#Region "Creazione"
  ''' <summary>
  ''' Edge highlighting starts off, and the base constructor runs without a state or info string;
  ''' the other constructor takes all three explicitly.
  ''' </summary>
  Friend Sub New(ByVal pol0 As G3dPolilinea, ByVal pol1 As G3dPolilinea, ByVal nl As Int32, _
                 ByVal u0 As Single, ByVal u1 As Single, ByVal v0 As Single, ByVal v1 As Single, _
                 ByVal it As Int32)
    MyBase.New(u0, u1, v0, v1)
    m_pol0 = pol0
    m_pol1 = pol1
    m_nl = nl
    m_it = it
    m_eb = False
  End Sub

  Friend Sub New(ByVal pol0 As G3dPolilinea, ByVal pol1 As G3dPolilinea, ByVal nl As Int32, _
                 ByVal u0 As Single, ByVal u1 As Single, ByVal v0 As Single, ByVal v1 As Single, _
                 ByVal it As Int32, _
                 ByVal eb As Boolean, ByVal st As DirX.EleStato, ByVal sinf As String)
    MyBase.New(u0, u1, v0, v1, st, sinf)
    m_pol0 = pol0
    m_pol1 = pol1
    m_nl = nl
    m_it = it
    m_eb = eb
  End Sub

  ''' <summary>
  ''' Both polylines are cloned because EleTrasforma changes them in place; sharing them would make
  ''' transforming the copy also move the source element.
  ''' </summary>
  Friend Sub New(ByVal e As DirXEleSupPoli3dCollegaTexture)
    MyBase.New(DirectCast(e, DirXElementoMeshTexture))
    m_pol0 = e.m_pol0.Clone()
    m_pol1 = e.m_pol1.Clone()
    m_nl = e.m_nl
    m_it = e.m_it
    m_eb = e.m_eb
  End Sub

#End Region

#Region "Metodi privati e protetti"
  ''' <summary>
  ''' The mesh vertices come straight from the polylines, so the mesh is already in world
  ''' coordinates and needs no per-element placement matrix.
  ''' </summary>
  Protected Overrides Function EleMeshCreaMesh(ByVal dev As Device) As Mesh
    Return DirX.CreaMeshSupPoli3dCollegate(dev, m_pol0, m_pol1, _
                                           U0, U1, V0, V1, _
                                           m_nl)
  End Function

  ''' <summary>
  ''' The only extra transform is the draw-options one when TrasfApplica is set; otherwise identity,
  ''' because transformations have already been applied to the polylines themselves.
  ''' </summary>
  Protected Overrides Function EleMeshCreaMatriceMondo(ByVal opzd As DirX.OpzDisegno) As Matrix
    Return If(opzd.TrasfApplica, opzd.TrasfD3D, Matrix.Identity)
  End Function

  Protected Overrides ReadOnly Property EleHaLimiti() As Boolean
    Get
      Return True
    End Get
  End Property

  ''' <summary>
  ''' The cached mesh is discarded first so the next draw rebuilds it from the transformed points;
  ''' without this the old geometry would keep being drawn.
  ''' </summary>
  Protected Overrides Sub EleTrasforma(ByVal tr As G3dTrasf)
    MeshElimina()
    m_pol0.Trasforma(tr)
    m_pol1.Trasforma(tr)
  End Sub

  Protected Overrides Sub EleDisegna(ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, _
                                     ByVal opzd As DirX.OpzDisegno)
    Dim np As Int32
    Dim ni As Int32

    If Not MeshPredisponi(dis, opzd) Then
      Exit Sub
    End If
    ' A negative texture index draws nothing, and so does an index past the loaded texture count;
    ' for example, with 3 textures, m_it = 3 is skipped.
    If m_it >= 0 Then
      If m_it >= opzd.Risorse.Texture.Numero Then
        Exit Sub
      End If
      ' The world matrix must be set before MeshDisegna, because the device draws with whatever
      ' world transform is current.
      dis.Device.Transform.World = EleMeshCreaMatriceMondo(opzd)
      DirX.ImpostaTextureSuperficie(dis.Device, opzd, m_it)
      MeshDisegna(dis, opzd)
      ' Edges are drawn only when highlighting is on and wireframe mode is off. The helper fills
      ' the line buffers and reports the vertex count np and line count ni, which the indexed draw
      ' call then uses.
      If m_eb AndAlso Not WireFrameAttiva Then
        DirX.BCImpostaLineePoli3DCollegate(dis, m_pol0, m_pol1, np, ni)
        DirX.ImpostaWireFrame(dis.Device, WireFrameColore)
        dis.Device.DrawIndexedPrimitives(PrimitiveType.LineList, 0, _
                                         0, np, _
                                         0, ni)
      End If
    End If
  End Sub
#End Region

#Region "Operazioni pubbliche"
  Public Overrides Function Clone() As DirXElemento
    Return New DirXEleSupPoli3dCollegaTexture(Me)
  End Function

  ''' <summary>
  ''' U0..V1 are compared only if the base class compares them. m_it is compared, so elements
  ''' that differ in texture index are not equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    ' Controllo classe base
    If Not MyBase.Equals(obj) Then
      Return False
    End If
    If obj Is Nothing Then
      Return False
    End If

    ' Cerco di convertire
    If Not (TypeOf obj Is DirXEleSupPoli3dCollegaTexture) Then
      Return False
    End If
    Dim t As DirXEleSupPoli3dCollegaTexture = DirectCast(obj, DirXEleSupPoli3dCollegaTexture)

    ' Controllo proprieta 
    If Not Object.Equals(m_pol0, t.m_pol0) Then
      Return False
    End If
    If Not Object.Equals(m_pol1, t.m_pol1) Then
      Return False
    End If
    If m_nl <> t.m_nl Then
      Return False
    End If
    If m_it <> t.m_it Then
      Return False
    End If
    If m_eb <> t.m_eb Then
      Return False
    End If

    ' Uguali
    Return True
  End Function

#End Region
End Class
