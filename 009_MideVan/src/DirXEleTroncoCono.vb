Option Strict On
Option Explicit On

Imports System.Drawing
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Classe che definisce l'elemento tronco di cono
''' </summary>
<Serializable()> Friend NotInheritable Class DirXEleTroncoCono
  Inherits DirXElementoMeshMatriceMateriale

#Region "Definizioni"
  '''<summary>Numero di lati costante</summary>
  Private Const m_nl As Int32 = 12
#End Region

#Region "Dati membro privati"
  '''<summary>Punto centro base prima estremita</summary>
  Private m_p0 As G3dPunto

  '''<summary>Punto centro base seconda estremita</summary>
  Private m_p1 As G3dPunto

  '''<summary>Raggio sezione prima estremita</summary>
  Private m_r0 As Double

  '''<summary>Raggio sezione seconda estremita</summary>
  Private m_r1 As Double
#End Region

#Region " Creazione "

  ''' <summary>
  ''' The cylinder mesh is centred on the origin. It is rotated so its axis follows the direction
  ''' c0-&gt;c1 (using G3d axis (0,1,0)) and then moved to the midpoint of the two centres.
  ''' </summary>
  Private Shared Function CalcolaMatrice(ByVal c0 As G3dPunto, ByVal r0 As Double, _
                                         ByVal c1 As G3dPunto, ByVal r1 As Double) As Matrix
    Dim mtx As Matrix
    Dim mtf As Matrix
    Dim tr As G3dTrasf
    Dim pc As G3dPunto
    Dim bh As Boolean

    ' Calcolo trasformazioni
    tr = New G3dTrasf()
    bh = tr.ImpRuotaAllinea(0.0, 1.0, 0.0, c1.x - c0.x, c1.y - c0.y, c1.z - c0.z)
    pc = G3d.PuntoMedio(c0, c1, 0.5)
    ' When ImpRuotaAllinea returns False, only the sign of the Y difference decides: negative
    ' gives a half-turn about Y, otherwise no rotation.
    If bh Then
      DirX.LHTrasfGenerica(tr, mtx)
    Else
      If c1.y - c0.y < 0.0 Then
        mtx = Matrix.RotationY(CSng(Math.PI))
      Else
        mtx = Matrix.Identity
      End If
    End If
    mtf = DirX.LHTrasfTraslazione(pc.x, pc.y, pc.z)

    ' Combino le due trasformazioni
    Return mtx * mtf
  End Function

  Friend Sub New(ByVal c0 As G3dPunto, ByVal r0 As Double, _
                 ByVal c1 As G3dPunto, ByVal r1 As Double, _
                 ByVal col As Color)
    MyBase.New(CalcolaMatrice(c0, r0, c1, r1), col)
    m_p0 = c0
    m_r0 = r0
    m_p1 = c1
    m_r1 = r1
  End Sub

  Friend Sub New(ByVal c0 As G3dPunto, ByVal r0 As Double, _
                 ByVal c1 As G3dPunto, ByVal r1 As Double, _
                 ByVal col As Color, _
                ByVal st As DirX.EleStato, ByVal sinf As String)
    MyBase.New(CalcolaMatrice(c0, r0, c1, r1), col, st, sinf)
    m_p0 = c0
    m_r0 = r0
    m_p1 = c1
    m_r1 = r1
  End Sub

  Friend Sub New(ByVal e As DirXEleTroncoCono)
    MyBase.New(DirectCast(e, DirXElementoMeshMatriceMateriale))
    m_p0 = e.m_p0
    m_r0 = e.m_r0
    m_p1 = e.m_p1
    m_r1 = e.m_r1
  End Sub

#End Region

#Region " Operazioni private"

  ''' <summary>
  ''' Splits the height so the side facets come out roughly as tall as they are wide. ln is about
  ''' the side length of the 12-gon on the larger radius. For example, r = 1 gives ln ≈ 0.524, so lg
  ''' = 5 gives nx = 9, while lg = 20 would give 38 and is capped at 24. With zero radii or a short
  ''' length, nx = 1.
  ''' </summary>
  Protected Overrides Function EleMeshCreaMesh(ByVal dev As Device) As Mesh
    Dim lg As Double
    Dim nx As Int32
    Dim ln As Double

    ' Calcolo della distanza tra i centri
    lg = Math.Sqrt(G3d.DistanzaPuntoPunto2(m_p0, m_p1))
    ln = 2.0 * Math.PI * Math.Max(m_r0, m_r1) / CDbl(m_nl)

    ' Calcolo del numero dei segmenti
    nx = 1
    If ln < lg AndAlso ln > 0.0 Then
      nx = CInt(Math.Floor(lg / ln))
    End If
    nx = Math.Min(nx, 2 * m_nl)

    ' Creo il cilindro
    Return Mesh.Cylinder(dev, _
                         CSng(m_r0), CSng(m_r1), _
                         CSng(lg), _
                         m_nl, nx)
  End Function

  Protected Overrides ReadOnly Property EleHaLimiti() As Boolean
    Get
      Return True
    End Get
  End Property

  Protected Overrides Sub EleDisegna(ByVal dis As DirXDisegnatore, ByVal ris As DirXRisorse, _
                                     ByVal opzd As DirX.OpzDisegno)
    If Not MeshPredisponi(dis, opzd) Then
      Exit Sub
    End If
    dis.Device.Transform.World = EleMeshCreaMatriceMondo(opzd)
    DirX.ImpostaMaterialeSolido(dis.Device, opzd, Colore)
    MeshDisegna(dis, opzd)
  End Sub

  ''' <summary>
  ''' The centre is the midpoint of the axis and the radius reaches the rim of the larger end
  ''' section. The radius is scaled by the longest transformed axis of the matrix, so a uniform scale of 2
  ''' doubles it and the identity leaves it unchanged.
  ''' </summary>
  Public Overrides Sub SferaCircoscritta(ByVal dis As DirXDisegnatore, _
                                         ByVal opzd As DirX.OpzDisegno, _
                                         ByRef c As Vector3, ByRef r As Single)
    Dim pc As G3dPunto
    Dim rd As Double
    Dim mtx As Matrix

    ' Calcolo centro e raggio della sfera circoscritta
    pc = G3d.PuntoMedio(m_p0, m_p1, 0.5)
    rd = Math.Sqrt(G3d.DistanzaPuntoPunto2(pc, m_p0) + Math.Max(m_r0, m_r1) ^ 2)

    ' Trasformo il punto centro e il raggio in base alla matrice mondo
    If opzd.TrasfApplica Then
      mtx = opzd.TrasfD3D
    Else
      mtx = Matrix.Identity
    End If
    c = Vector3.TransformCoordinate(DirX.LHPunto(pc), mtx)
    r = CSng(rd) * Math.Max(New Vector3(mtx.M11, mtx.M12, mtx.M13).Length(), _
                            Math.Max(New Vector3(mtx.M21, mtx.M22, mtx.M23).Length(), _
                                     New Vector3(mtx.M31, mtx.M32, mtx.M33).Length()))
  End Sub
#End Region

#Region " Operazioni pubbliche"
  Public Overrides Function Clone() As DirXElemento
    Return New DirXEleTroncoCono(Me)
  End Function

  ''' <summary>
  ''' The colour and the placement matrix are left to the base class. The centres and radii are
  ''' compared exactly.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    Dim t As DirXEleTroncoCono

    ' Controllo classe base
    If Not MyBase.Equals(obj) Then
      Return False
    End If
    If obj Is Nothing Then
      Return False
    End If

    ' Cerco di convertire
    If Not (TypeOf obj Is DirXEleTroncoCono) Then
      Return False
    End If
    t = DirectCast(obj, DirXEleTroncoCono)

    ' Controllo proprieta 
    If m_p0 <> t.m_p0 Then
      Return False
    End If
    If m_r0 <> t.m_r0 Then
      Return False
    End If
    If m_p1 <> t.m_p1 Then
      Return False
    End If
    If m_r1 <> t.m_r1 Then
      Return False
    End If

    ' Uguali
    Return True
  End Function
#End Region
End Class
