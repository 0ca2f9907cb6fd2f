' Draws a flat, filled 3D polygon with a material colour. On construction, CalcolaIndici projects
' the polyline onto the coordinate plane the polygon faces most, triangulates that 2D outline and
' keeps the triangle vertex indices in m_ind. EleMeshCreaMesh builds the mesh from the polyline
' and those indices, and gives no mesh when triangulation failed. Transforming moves the polyline
' in place and discards the mesh; the indices stay valid because vertex order is unchanged.
Option Strict On
Option Explicit On

Imports System.Drawing
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Classe che definisce l'elemento superficie poligono3d
''' Utilizza gli indici generati dalla libreria
''' </summary>
<Serializable()> Friend NotInheritable Class DirXEleSupPoligono3d
  Inherits DirXElementoMeshMateriale

#Region " Dati membro privati "
  '''<summary>Polilinea</summary>
  Private m_pol As G3dPolilinea

  '''<summary>Indici generati dalla funzione creamesh</summary>
  Private m_ind() As Int32

  '''<summary>Elemento evidenziato attraverso i bordi</summary>
  Private m_eb As Boolean
#End Region

#Region " Creazione "

  ''' <summary>
  ''' Returns Nothing when there are fewer than three distinct vertices or when triangulation
  ''' throws; otherwise it returns indices into the polyline's vertices.
  ''' </summary>
  Private Shared Function CalcolaIndici(ByVal pol As G3dPolilinea) As Int32()
    Dim va As Double
    Dim vb As Double
    Dim vc As Double
    Dim nx As Int32
    Dim v As G3dVettore
    Dim np As Int32
    Dim pg As G2dPoligono
    Dim s As G2dTriPolIndici

    ' Il numero di punti
    np = pol.NumVertici
    ' A closed polyline repeats its first vertex at the end, so that duplicate is dropped; for
    ' example, 5 vertices with last equal to first gives np = 4.
    If pol.Vertice(0) = pol.Vertice(np - 1) Then
      np -= 1
    End If
    If np < 3 Then
      Return Nothing
    End If

    ' Calcolo la normale dell'insieme di punti
    Dim v1 As New G3dVettore(pol.Vertice(0), pol.Vertice(np \ 3))
    Dim v2 As New G3dVettore(pol.Vertice(0), pol.Vertice(2 * np \ 3))
    v = v1.ProdVett(v2)
    v.Versore()
    va = Math.Abs(v.u)
    vb = Math.Abs(v.v)
    vc = Math.Abs(v.w)

    ' Determino se proiettare su x, y o z
    nx = 3
    If vb > va Then
      If vb > vc Then
        nx = 2
      End If
    ElseIf va > vc Then
      nx = 1
    End If

    ' Costruisco il poligono
    pg = New G2dPoligono(np)
    ' The projected polygon keeps the 3D vertex order, so triangle indices found in 2D refer
    ' directly to the 3D vertices.
    For i As Int32 = 0 To np - 1
      Select Case nx
      Case 1
        pg.Vertice(i) = New G2dPunto(pol.Vertice(i).y, pol.Vertice(i).z)

      Case 2
        pg.Vertice(i) = New G2dPunto(pol.Vertice(i).x, pol.Vertice(i).z)

      Case 3
        pg.Vertice(i) = New G2dPunto(pol.Vertice(i).x, pol.Vertice(i).y)

      End Select
    Next

    ' Triangolo il poligono
    s = New G2dTriPolIndici()
    ' Any exception from the triangulator counts as failure and leaves the element without
    ' indices, so it will have no mesh.
    Try
      DirectCast(s, G2dTriangolaPoli).Suddividi(pg)
    Catch ex As Exception
      s = Nothing
    End Try
    If s Is Nothing Then
      Return Nothing
    End If

    ' Indici
    Return s.Indici()
  End Function

  Friend Sub New(ByVal pol As G3dPolilinea, ByVal col As Color)
    MyBase.New(col)
    m_pol = pol
    m_eb = False
    ' Indices are computed once here, which is valid only while later changes keep the vertex
    ' order, as EleTrasforma does.
    m_ind = CalcolaIndici(pol)
  End Sub

  Friend Sub New(ByVal pol As G3dPolilinea, ByVal col As Color, _
                 ByVal eb As Boolean, ByVal st As DirX.EleStato, ByVal sinf As String)
    MyBase.New(col, st, sinf)
    m_pol = pol
    m_eb = eb
    m_ind = CalcolaIndici(pol)
  End Sub

  Friend Sub New(ByVal e As DirXEleSupPoligono3d)
    MyBase.New(DirectCast(e, DirXElementoMeshMateriale))
    m_pol = e.m_pol.Clone()
    m_eb = e.m_eb
    ' The index array is cloned so that the copy and the source never share one array.
    If e.m_ind Is Nothing Then
      m_ind = Nothing
    Else
      m_ind = DirectCast(e.m_ind.Clone(), Int32())
    End If
  End Sub


#End Region

#Region " Operazioni private"

  Protected Overrides Function EleMeshCreaMesh(ByVal dev As Device) As Mesh
    ' With no indices, whether Nothing or empty, no mesh is created.
    If m_ind Is Nothing Then
      Return Nothing
    End If
    If m_ind.Length <= 0 Then
      Return Nothing
    End If
    Return DirX.CreaMeshSupPoligono3d(dev, m_pol, m_ind)
  End Function

  Protected Overrides Function EleMeshCreaMatriceMondo(ByVal opzd As DirX.OpzDisegno) As Matrix
    Return If(opzd.TrasfApplica, opzd.TrasfD3D, Matrix.Identity)
  End Function

  Protected Overrides ReadOnly Property EleHaLimiti() As Boolean
    Get
      Return True
    End Get
  End Property

  ''' <summary>
  ''' Only the polyline moves; m_ind still points at the same vertices, and MeshElimina forces the
  ''' mesh to be rebuilt from the new coordinates.
  ''' </summary>
  Protected Overrides Sub EleTrasforma(ByVal tr As G3dTrasf)
    MeshElimina()
    m_pol.Trasforma(tr)
  End Sub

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
    If m_eb AndAlso Not WireFrameAttiva Then
      DirX.BCImpostaLineePoli3D(dis, m_pol, True, np, ni)
      DirX.ImpostaWireFrame(dis.Device, WireFrameColore)
      dis.Device.DrawIndexedPrimitives(PrimitiveType.LineList, _
                                       0, 0, np, _
                                       0, ni)
    End If
  End Sub

#End Region

#Region " Operazioni pubbliche"
  Public Overrides Function Clone() As DirXElemento
    Return New DirXEleSupPoligono3d(Me)
  End Function

  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim t As DirXEleSupPoligono3d
    Dim i As Int32

    ' Controllo classe base
    If Not MyBase.Equals(obj) Then
      Return False
    End If
    If obj Is Nothing Then
      Return False
    End If

    ' Cerco di convertire
    If Not (TypeOf obj Is DirXEleSupPoligono3d) Then
      Return False
    End If
    t = DirectCast(obj, DirXEleSupPoligono3d)

    ' Controllo proprieta 
    If Not Object.Equals(m_pol, t.m_pol) Then
      Return False
    End If
    If m_eb <> t.m_eb Then
      Return False
    End If
    ' If either array is Nothing, the two are equal only when both are; otherwise they must match
    ' in length and element by element.
    If m_ind Is Nothing OrElse t.m_ind Is Nothing Then
      If Not Object.Equals(m_ind, t.m_ind) Then
        Return False
      End If
    Else
      If m_ind.Length <> t.m_ind.Length Then
        Return False
      End If
      For i = 0 To m_ind.Length - 1
        If m_ind(i) <> t.m_ind(i) Then
          Return False
        End If
      Next
    End If

    ' Uguali
    Return True
  End Function

#End Region

End Class
