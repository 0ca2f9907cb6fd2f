' Draws a 2D polyline extruded along local Z by m_hz, placed in the world by a roto-translation
' matrix built from a G3dRotPos and kept by the base class. DirX.CreaMeshSupXYEstrusaZ builds the
' mesh in local coordinates from the polyline, the height and the section side count. Drawing sets
' the world matrix, applies the material colour and draws the mesh, then can overlay the edge
' lines in the wireframe colour.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Classe che definisce l'elemento superficie XY Estrusa Z
''' </summary>
<Serializable()> Friend NotInheritable Class DirXEleSupXYEstrusaZ
  Inherits DirXElementoMeshMatriceMateriale

#Region " Dati membro privati "
  '''<summary>Polilinea</summary>
  Private m_pol As G2dPolilinea

  '''<summary>Altezza di estrusione</summary>
  Private m_hz As Double

  '''<summary>Numero di lati sezione</summary>
  Private m_nl As Int32

  '''<summary>Elemento evidenziato attraverso i bordi</summary>
  Private m_eb As Boolean
#End Region

#Region " Creazione "

  ''' <summary>
  ''' The placement is turned into a matrix once, here; the polyline and the height stay in local
  ''' coordinates.
  ''' </summary>
  Friend Sub New(ByVal pol As G2dPolilinea, ByVal hz As Double, _
                 ByVal nl As Int32, _
                 ByVal pos As G3dRotPos, ByVal col As Color)
    MyBase.New(DirX.LHTrasfRotoTraslazione(pos), col)
    m_pol = pol
    m_hz = hz
    m_nl = nl
    m_eb = False
  End Sub

  Friend Sub New(ByVal pol As G2dPolilinea, ByVal hz As Double, _
                 ByVal nl As Int32, _
                 ByVal pos As G3dRotPos, ByVal col As Color, _
                 ByVal eb As Boolean, ByVal st As DirX.EleStato, ByVal sinf As String)
    MyBase.New(DirX.LHTrasfRotoTraslazione(pos), col, st, sinf)
    m_pol = pol
    m_hz = hz
    m_nl = nl
    m_eb = eb
  End Sub

  ''' <summary>
  ''' The polyline is cloned so the copy and the source do not share one polyline object.
  ''' </summary>
  Friend Sub New(ByVal e As DirXEleSupXYEstrusaZ)
    MyBase.New(DirectCast(e, DirXElementoMeshMatriceMateriale))
    m_pol = e.m_pol.Clone()
    m_hz = e.m_hz
    m_nl = e.m_nl
    m_eb = e.m_eb
  End Sub
#End Region

#Region " Metodi privati "

  ''' <summary>
  ''' The mesh is built from local data only; the world position comes from the base-class matrix,
  ''' applied during drawing.
  ''' </summary>
  Protected Overrides Function EleMeshCreaMesh(ByVal dev As Device) As Mesh
    Return DirX.CreaMeshSupXYEstrusaZ(dev, m_pol, m_hz, m_nl)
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
    dis.Device.Transform.World = EleMeshCreaMatriceMondo(opzd)
    DirX.ImpostaMaterialeSuperficie(dis.Device, opzd, Colore)
    MeshDisegna(dis, opzd)
    ' Edges are drawn only when highlighting is on and wireframe mode is off, using the same
    ' polyline and height as the mesh so the lines match its outline.
    If m_eb AndAlso Not WireFrameAttiva Then
      DirX.BCImpostaLineeSupXYEstrusaZ(dis, m_pol, m_hz, np, ni)
      DirX.ImpostaWireFrame(dis.Device, WireFrameColore)
      dis.Device.DrawIndexedPrimitives(PrimitiveType.LineList, _
                                       0, 0, np, _
                                       0, ni)
    End If
  End Sub
#End Region

#Region " Operazioni pubbliche"
  Public Overrides Function Clone() As DirXElemento
    Return New DirXEleSupXYEstrusaZ(Me)
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim t As DirXEleSupXYEstrusaZ

    ' Controllo classe base
    If Not MyBase.Equals(obj) Then
      Return False
    End If
    If obj Is Nothing Then
      Return False
    End If

    ' Cerco di convertire
    If Not (TypeOf obj Is DirXEleSupXYEstrusaZ) Then
      Return False
    End If
    t = DirectCast(obj, DirXEleSupXYEstrusaZ)

    ' Controllo proprieta 
    If Not Object.Equals(m_pol, t.m_pol) Then
      Return False
    End If
    ' The height is compared exactly, so a rounding difference alone makes two extrusions unequal.
    If m_hz <> t.m_hz Then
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
