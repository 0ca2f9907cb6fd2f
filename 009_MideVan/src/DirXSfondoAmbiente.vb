' Draws a textured skybox as six faces of a cube centred on a given position, one texture per
' face. The vertices of the six faces are built once in the shared constructor and shared by every
' instance. Each instance holds only its six textures and an active flag. The Direct3D textures
' are created on the first draw and are released when the instance is deactivated. Cloning copies
' the textures but keeps the shared vertex arrays.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports IS_MideVanBase
Imports MideVan.DirX.FVFVertexBuffer
Imports System.Windows.Forms

<Serializable()> _
Public NotInheritable Class DirXSfondoAmbiente
    Implements ICloneable

    ''' <summary>
    ''' Unit-cube face vertices in model space, one array per face, shared by all instances; Disegna
    ''' scales and moves them with the world matrix, so they never change after the shared
    ''' constructor.
    ''' </summary>
    Private Shared m_vf0(), m_vf1(), m_vf2(), m_vf3(), m_vf4(), m_vf5() As Direct3D.CustomVertex.PositionTextured

    Private m_tex(5) As DirXTexture
    ''' <summary>
    ''' When False, Disegna draws nothing, and setting it to False through Attivo also releases the
    ''' device textures.
    ''' </summary>
    Private m_at As Boolean

    ' facce del cubo unitario viste dall'interno, nell'ordine delle texture: fronte (+Z), destra
    ' (+X), retro (-Z), sinistra (-X), sopra (+Y), sotto (-Y)
    Shared Sub New()
        m_vf0 = Faccia(New Vector3(-1, 1, 1), New Vector3(1, 1, 1), New Vector3(-1, -1, 1), New Vector3(1, -1, 1))
        m_vf1 = Faccia(New Vector3(1, 1, 1), New Vector3(1, 1, -1), New Vector3(1, -1, 1), New Vector3(1, -1, -1))
        m_vf2 = Faccia(New Vector3(1, 1, -1), New Vector3(-1, 1, -1), New Vector3(1, -1, -1), New Vector3(-1, -1, -1))
        m_vf3 = Faccia(New Vector3(-1, 1, -1), New Vector3(-1, 1, 1), New Vector3(-1, -1, -1), New Vector3(-1, -1, 1))
        m_vf4 = Faccia(New Vector3(-1, 1, -1), New Vector3(1, 1, -1), New Vector3(-1, 1, 1), New Vector3(1, 1, 1))
        m_vf5 = Faccia(New Vector3(-1, -1, 1), New Vector3(1, -1, 1), New Vector3(-1, -1, -1), New Vector3(1, -1, -1))
    End Sub

    ' striscia di due triangoli: alto-sinistra, alto-destra, basso-sinistra, basso-destra
    Private Shared Function Faccia(ByVal as0 As Vector3, ByVal ad As Vector3, ByVal bs As Vector3, ByVal bd As Vector3) As Direct3D.CustomVertex.PositionTextured()
        ' Texture coordinates map the top-left corner to (0,0) and the bottom-right corner to
        ' (1,1), so each face image is shown upright when seen from inside the cube.
        Dim v(3) As Direct3D.CustomVertex.PositionTextured
        v(0).Position = as0 : v(0).Tu = 0 : v(0).Tv = 0
        v(1).Position = ad : v(1).Tu = 1 : v(1).Tv = 0
        v(2).Position = bs : v(2).Tu = 0 : v(2).Tv = 1
        v(3).Position = bd : v(3).Tu = 1 : v(3).Tv = 1
        Return v
    End Function

    ' costruttore
    Public Sub New()
        Me.New(False)
    End Sub

    ' costruttore
    Public Sub New(ByVal at As Boolean)
        ' The index of each texture matches the face array with the same digit (m_tex(0) goes with
        ' m_vf0, and so on), and Disegna relies on that pairing.
        m_tex(0) = New DirXTexImgBELNEREN(Risorse.NomeImmagine.Ambiente01Img01Fronte)
        m_tex(1) = New DirXTexImgBELNEREN(Risorse.NomeImmagine.Ambiente01Img02Destra)
        m_tex(2) = New DirXTexImgBELNEREN(Risorse.NomeImmagine.Ambiente01Img03Retro)
        m_tex(3) = New DirXTexImgBELNEREN(Risorse.NomeImmagine.Ambiente01Img04Sinistra)
        m_tex(4) = New DirXTexImgBELNEREN(Risorse.NomeImmagine.Ambiente01Img05Sopra)
        m_tex(5) = New DirXTexImgBELNEREN(Risorse.NomeImmagine.Ambiente01Img06Sotto)
        m_at = at
    End Sub
    ' costruttore di clone
    Friend Sub New(ByVal e As DirXSfondoAmbiente)
        ' Each texture is cloned, so the copy builds and releases its own device textures without
        ' affecting the source.
        m_tex(0) = e.m_tex(0).Clone
        m_tex(1) = e.m_tex(1).Clone
        m_tex(2) = e.m_tex(2).Clone
        m_tex(3) = e.m_tex(3).Clone
        m_tex(4) = e.m_tex(4).Clone
        m_tex(5) = e.m_tex(5).Clone
        m_at = e.m_at
    End Sub

    ' texture
    Default Public Property Texture(ByVal i As Integer) As DirXTexture
        Get
            ' Only indexes 0 to 5 exist; any other value fails on the array access.
            Return Me.m_tex(i)
        End Get
        Set(ByVal value As DirXTexture)
            Me.m_tex(i) = value
        End Set
    End Property

    ' attivo
    Public Property Attivo() As Boolean
        Get
            Return Me.m_at
        End Get
        Set(ByVal value As Boolean)
            Me.m_at = value
            ' After deactivation, TextureOttieni rebuilds each texture on the next draw once the
            ' instance is active again.
            If Not Me.m_at Then Me.EliminaRisorse()
        End Set
    End Property

    ' distrugge risorse per toglierle dalle risorse DirectX
    Friend Sub EliminaRisorse()
        ' Assumes that all six slots hold a texture, since a slot set to Nothing through the
        ' indexer would fail here.
        For Each tex As DirXTexture In Me.m_tex
            tex.TextureElimina()
        Next
    End Sub

    ' disegna sfondo
    Public Sub Disegna(ByVal dis As DirXDisegnatore, ByVal pos As Vector3, ByVal zmax As Single)
        If Not Me.m_at Then Exit Sub
        ' 1.7320508 is √3, the distance from the centre of the unit cube to a corner. With zmax =
        ' 1000, s ≈ 577.35, so the corners land exactly zmax from pos and the box stays inside the
        ' far range.
        Dim s As Single = zmax * 1.0F / 1.7320508F
        dis.Device.Transform.World = Matrix.Scaling(s, s, s) * Matrix.Translation(pos)
        ' Culling is disabled so that faces are visible from inside, whatever their winding. These
        ' render states stay set on the device for whatever is drawn next.
        dis.Device.RenderState.CullMode = Cull.None
        ' With lighting off, the scene lights do not shade the textures, so they show at their own
        ' colours.
        dis.Device.RenderState.Lighting = False
        dis.Device.RenderState.FillMode = FillMode.Solid
        dis.Device.RenderState.DepthBias = 0
        dis.Device.RenderState.AlphaBlendEnable = False
        ' Must match the PositionTextured layout of the shared arrays, or the vertex data would be
        ' read wrongly.
        dis.Device.VertexFormat = CustomVertex.PositionTextured.Format

        ' TextureOttieni creates each device texture on first use. Each face binds its texture to
        ' stage 0 and then draws a four-vertex strip, which makes two triangles.
        dis.Device.SetTexture(0, Me.m_tex(0).TextureOttieni(dis.Device))
        dis.Device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2, m_vf0)
        dis.Device.SetTexture(0, Me.m_tex(1).TextureOttieni(dis.Device))
        dis.Device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2, m_vf1)
        dis.Device.SetTexture(0, Me.m_tex(2).TextureOttieni(dis.Device))
        dis.Device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2, m_vf2)
        dis.Device.SetTexture(0, Me.m_tex(3).TextureOttieni(dis.Device))
        dis.Device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2, m_vf3)
        dis.Device.SetTexture(0, Me.m_tex(4).TextureOttieni(dis.Device))
        dis.Device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2, m_vf4)
        dis.Device.SetTexture(0, Me.m_tex(5).TextureOttieni(dis.Device))
        dis.Device.DrawUserPrimitives(PrimitiveType.TriangleStrip, 2, m_vf5)
    End Sub

    ' clone
    Private Function _clone() As Object Implements System.ICloneable.Clone
        Return Clone()
    End Function
    Public Function Clone() As DirXSfondoAmbiente
        Return New DirXSfondoAmbiente(Me)
    End Function

    ' equals
    Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
        If obj Is Me Then Return True
        If obj Is Nothing Then Return False
        If Not (TypeOf obj Is DirXSfondoAmbiente) Then Return False
        Dim a As DirXSfondoAmbiente = DirectCast(obj, Global.MideVan.DirXSfondoAmbiente)
        For i As Integer = 0 To 5
            ' Textures are compared with their own Equals, which looks at how they are built and
            ' not at device objects.
            If Not (Object.Equals(Me.m_tex(i), a.m_tex(i))) Then Return False
        Next
        If Me.m_at <> a.m_at Then Return False
        Return True
    End Function

End Class
