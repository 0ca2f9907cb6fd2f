' Draws a surface that joins two 2D polylines lying in the local XY plane, the second raised by
' m_dz along local Z. The surface is placed in the world by a roto-translation matrix built from a
' G3dRotPos and kept by the base class. The mesh comes from DirX.CreaMeshSupXYCollegateZ in local
' coordinates. Drawing sets the world matrix, applies the material colour, draws the mesh, and can
' overlay the edge lines in the wireframe colour. Clone copies both polylines.
Imports System.Drawing
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Superficie definita da due spezzate identiche e giacenti su un piano parallelo al piano XY
''' </summary>
<Serializable()> Friend NotInheritable Class DirXEleSupXYCollegateZ
  Inherits DirXElementoMeshMatriceMateriale

#Region " Dati membro privati"
  '''<summary>Prima polilinea</summary>
  Private m_pol0 As G2dPolilinea

  '''<summary>Seconda polilinea</summary>
  Private m_pol1 As G2dPolilinea

  '''<summary>Altezza seconda polilinea rispetto alla prima</summary>
  Private m_dz As Double

  '''<summary>Numero di lati sezione</summary>
  Private m_nl As Int32

  '''<summary>Elemento evidenziato attraverso i bordi</summary>
  Private m_eb As Boolean
#End Region

#Region " Creazione "

  ''' <summary>
  ''' The position is converted once into a left-handed transform for the base class, while the
  ''' polylines stay in local coordinates.
  ''' </summary>
  Friend Sub New(ByVal pol0 As G2dPolilinea, ByVal pol1 As G2dPolilinea, _
                 ByVal dz As Double, ByVal nl As Int32, _
                 ByVal pos As G3dRotPos, ByVal col As Color)
    MyBase.New(DirX.LHTrasfRotoTraslazione(pos), col)
    m_pol0 = pol0
    m_pol1 = pol1
    m_dz = dz
    m_nl = nl
    m_eb = False
  End Sub

  Friend Sub New(ByVal pol0 As G2dPolilinea, ByVal pol1 As G2dPolilinea, _
                 ByVal dz As Double, ByVal nl As Int32, _
                 ByVal pos As G3dRotPos, ByVal col As Color, _
                 ByVal eb As Boolean, ByVal st As DirX.EleStato, ByVal sinf As String)
    MyBase.New(DirX.LHTrasfRotoTraslazione(pos), col, st, sinf)
    m_pol0 = pol0
    m_pol1 = pol1
    m_dz = dz
    m_nl = nl
    m_eb = eb
  End Sub

  Friend Sub New(ByVal e As DirXEleSupXYCollegateZ)
    MyBase.New(DirectCast(e, DirXElementoMeshMatriceMateriale))
    m_pol0 = e.m_pol0.Clone()
    m_pol1 = e.m_pol1.Clone()
    m_dz = e.m_dz
    m_nl = e.m_nl
    m_eb = e.m_eb
  End Sub
#End Region

#Region " Metodi privati"
  ''' <summary>
  ''' The mesh is built in local coordinates; the base-class matrix from the constructor places it
  ''' in the world.
  ''' </summary>
  Protected Overrides Function EleMeshCreaMesh(ByVal dev As Device) As Mesh
    Return DirX.CreaMeshSupXYCollegateZ(dev, m_pol0, m_pol1, m_dz, m_nl)
  End Function

  Protected Overrides ReadOnly Property EleHaLimiti() As Boolean
    Get
      Return True
    End Get
  End Property

  Protected Overrides Sub EleDisegna(ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, _
                                     ByVal opzd As DirX.OpzDisegno)
    Dim np As Int32
    Dim ni As Int32

    If Not MeshPredisponi(dis, opzd) Then
      Exit Sub
    End If
    ' The world matrix comes from the base class, which combines the placement matrix with the
    ' draw options.
    dis.Device.Transform.World = EleMeshCreaMatriceMondo(opzd)
    DirX.ImpostaMaterialeSuperficie(dis.Device, opzd, Colore)
    MeshDisegna(dis, opzd)
    ' Edge lines use the same polylines and offset as the mesh, so they follow its outline; np and
    ' ni give the line vertex and primitive counts for the draw call.
    If m_eb AndAlso Not WireFrameAttiva Then
      DirX.BCImpostaLineeSupXYCollegateZ(dis, m_pol0, m_pol1, m_dz, np, ni)
      DirX.ImpostaWireFrame(dis.Device, WireFrameColore)
      dis.Device.DrawIndexedPrimitives(PrimitiveType.LineList, _
                                       0, 0, np, _
                                       0, ni)
    End If
  End Sub

#End Region

#Region " Operazioni pubbliche"
  Public Overrides Function Clone() As DirXElemento
    Return New DirXEleSupXYCollegateZ(Me)
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim t As DirXEleSupXYCollegateZ

    ' Controllo classe base
    If Not MyBase.Equals(obj) Then
      Return False
    End If
    If obj Is Nothing Then
      Return False
    End If

    ' Cerco di convertire
    If Not (TypeOf obj Is DirXEleSupXYCollegateZ) Then
      Return False
    End If
    t = DirectCast(obj, DirXEleSupXYCollegateZ)

    ' Controllo proprieta 
    If Not Object.Equals(m_pol0, t.m_pol0) Then
      Return False
    End If
    If Not Object.Equals(m_pol1, t.m_pol1) Then
      Return False
    End If
    ' The offsets are compared exactly, so values that differ only by rounding error make the
    ' elements unequal.
    If m_dz <> t.m_dz Then
      Return False
    End If
    If m_nl <> t.m_nl Then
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
