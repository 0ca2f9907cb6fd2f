' Builds and draws a four-cornered surface through Direct3D as a grid of triangles split into N1
' by N2 cells. The generic base holds the corners and divisions, plus a vertex array and a 16-bit
' index array that are built only when needed. Each subclass supplies the vertex for one grid node
' through Valore: one gives texture coordinates and the other a colour taken from the four corner
' colours. Any real property change discards the arrays. The next Disegna call rebuilds them
' through ArrayPredisponi, sets the world transform and surface state, and issues one indexed
' triangle-list draw. AssegnaCoordinate moves nodes inside the built array, so it needs a prior
' build, and its edits are lost on the next rebuild.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Windows.Forms
Imports MideVan.DirX

''' <summary>
''' T is the vertex structure stored in the vertex array and passed straight to the draw call.
''' </summary>
<Serializable()> Public MustInherit Class DirXGrigliaQuad(Of T As Structure)
    ''' <summary>
    ''' The subclasses' interpolation places m_p0 at grid fractions (0,0), m_p1 at (1,0), m_p2 at
    ''' (1,1) and m_p3 at (0,1).
    ''' </summary>
    Private m_p0 As G3dPunto
    Private m_p1 As G3dPunto
    Private m_p2 As G3dPunto
    Private m_p3 As G3dPunto
    ''' <summary>
    ''' These are cell counts, not node counts: the grid has (m_n1+1) by (m_n2+1) nodes.
    ''' </summary>
    Private m_n1 As Integer
    Private m_n2 As Integer

    ''' <summary>
    ''' m_nt also marks whether the arrays are built: 0 means they must be rebuilt before drawing.
    ''' </summary>
    Private m_vb(-1) As T
    Private m_ib(-1) As Int16
    Private m_nt As Integer

    ''' <summary>
    ''' With zero divisions ArrayCrea refuses to build, so Disegna draws nothing until N1 and N2 are
    ''' both at least 1.
    ''' </summary>
    Public Sub New()
        Me.New(G3dPunto.Zero, G3dPunto.Zero, G3dPunto.Zero, G3dPunto.Zero, 0, 0)
    End Sub

    Public Sub New(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto, ByVal p2 As G3dPunto, ByVal p3 As G3dPunto, ByVal n1 As Integer, ByVal n2 As Integer)
        m_p0 = p0
        m_p1 = p1
        m_p2 = p2
        m_p3 = p3
        m_n1 = n1
        m_n2 = n2
        m_nt = 0
    End Sub

    ''' <summary>
    ''' T is a Structure, so cloning the array copies the vertex values themselves: the copy keeps
    ''' any AssegnaCoordinate edits but changes to it leave the source untouched.
    ''' </summary>
    Protected Sub New(ByVal e As DirXGrigliaQuad(Of T))
        m_p0 = e.m_p0
        m_p1 = e.m_p1
        m_p2 = e.m_p2
        m_p3 = e.m_p3
        m_n1 = e.m_n1
        m_n2 = e.m_n2
        m_vb = DirectCast(e.m_vb.Clone(), T())
        m_ib = DirectCast(e.m_ib.Clone(), Int16())
        m_nt = e.m_nt
    End Sub

    Public Property P0() As G3dPunto
        Get
            Return m_p0
        End Get
        Set(ByVal value As G3dPunto)
            ' Only a real change invalidates, and it discards every vertex, including positions
            ' set by AssegnaCoordinate.
            If m_p0 <> value Then
                m_p0 = value
                ArrayElimina()
            End If
        End Set
    End Property

    Public Property P1() As G3dPunto
        Get
            Return m_p1
        End Get
        Set(ByVal value As G3dPunto)
            If m_p1 <> value Then
                m_p1 = value
                ArrayElimina()
            End If
        End Set
    End Property

    Public Property P2() As G3dPunto
        Get
            Return m_p2
        End Get
        Set(ByVal value As G3dPunto)
            If m_p2 <> value Then
                m_p2 = value
                ArrayElimina()
            End If
        End Set
    End Property

    Public Property P3() As G3dPunto
        Get
            Return m_p3
        End Get
        Set(ByVal value As G3dPunto)
            If m_p3 <> value Then
                m_p3 = value
                ArrayElimina()
            End If
        End Set
    End Property

    Public Property N1() As Integer
        Get
            Return m_n1
        End Get
        Set(ByVal value As Integer)
            If m_n1 <> value Then
                m_n1 = value
                ArrayElimina()
            End If
        End Set
    End Property

    Public Property N2() As Integer
        Get
            Return m_n2
        End Get
        Set(ByVal value As Integer)
            If m_n2 <> value Then
                m_n2 = value
                ArrayElimina()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Here it only drops the arrays; the next draw rebuilds them.
    ''' </summary>
    Public Overridable Sub EliminaRisorse()
        ArrayElimina()
    End Sub

    ''' <summary>
    ''' Returns False without touching anything when either division is below 1. Otherwise it fills
    ''' both arrays and sets m_nt; for example N1=2, N2=1 gives 6 vertices and 4 triangles.
    ''' </summary>
    Private Function ArrayCrea() As Boolean
        If m_n1 < 1 OrElse m_n2 < 1 Then Return False
        m_nt = 2 * m_n1 * m_n2

        ' Nodes are stored row by row along i1, at index i1 + i2*(N1+1), the same layout
        ' ArrayIndiceVertice uses.
        ReDim m_vb((m_n1 + 1) * (m_n2 + 1) - 1)
        For i1 As Integer = 0 To m_n1
            ' For N1=4 the node i1=3 gets c1 = 0.75, so the fractions run from 0 to 1 inclusive.
            Dim c1 As Single = i1 * (1.0F / m_n1)
            For i2 As Integer = 0 To m_n2
                Dim c2 As Single = i2 * (1.0F / m_n2)
                Dim i As Integer = i1 + i2 * (m_n1 + 1)
                m_vb(i) = Me.Valore(i1, i2, c1, c2)
            Next i2
        Next i1

        ReDim m_ib(m_nt * 3 * 2 - 1)
        For t1 As Integer = 0 To m_n1 - 1
            For t2 As Integer = 0 To m_n2 - 1
                ' Each cell (t1,t2) owns six consecutive index slots starting at 6*(t2*N1+t1).
                Dim it As Integer = 6 * (t2 * m_n1 + t1)
                ' The cell's corner nodes are i1 bottom-left, i2 bottom-right, i3 top-right and i4
                ' top-left. Convert.ToInt16 throws OverflowException once a node index passes
                ' 32767, that is once the grid has more than 32768 nodes.
                Dim i1 As Int16 = Convert.ToInt16(t2 * (m_n1 + 1) + t1)
                Dim i2 As Int16 = Convert.ToInt16(t2 * (m_n1 + 1) + t1 + 1)
                Dim i3 As Int16 = Convert.ToInt16((t2 + 1) * (m_n1 + 1) + t1 + 1)
                Dim i4 As Int16 = Convert.ToInt16((t2 + 1) * (m_n1 + 1) + t1)
                ' The cell is split along the i1–i3 diagonal. For N1=2, N2=1, cell (0,0) yields
                ' triangles (0,3,4) and (0,4,1).
                m_ib(it) = i1
                m_ib(it + 1) = i4
                m_ib(it + 2) = i3
                m_ib(it + 3) = i1
                m_ib(it + 4) = i3
                m_ib(it + 5) = i2
            Next t2
        Next t1

        Return True
    End Function

    ''' <summary>
    ''' Resetting m_nt to 0 is what forces ArrayPredisponi to rebuild the arrays.
    ''' </summary>
    Protected Sub ArrayElimina()
        m_nt = 0
        If m_vb.Length > 0 Then
            ReDim m_vb(-1)
        End If
        If m_ib.Length > 0 Then
            ReDim m_ib(-1)
        End If
    End Sub

    ''' <summary>
    ''' Builds only when nothing is built yet. It returns False only when the divisions are invalid,
    ''' and callers then skip drawing.
    ''' </summary>
    Protected Function ArrayPredisponi() As Boolean
        Return m_nt > 0 OrElse ArrayCrea()
    End Function

    Protected Sub ArrayDisegna(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno)
        ' Draws m_nt triangles from the indices, declared 16-bit by the True argument, over every
        ' vertex in m_vb. It relies on ArrayPredisponi having succeeded first.
        dis.Device.DrawIndexedUserPrimitives(PrimitiveType.TriangleList, 0, m_vb.Length, m_nt, m_ib, True, m_vb)
    End Sub

    ''' <summary>
    ''' The index is not bounds-checked, so out-of-range node indices fail only when the array is
    ''' accessed.
    ''' </summary>
    Protected Function ArrayIndiceVertice(ByVal i1 As Integer, ByVal i2 As Integer) As Integer
        Return i1 + i2 * (m_n1 + 1)
    End Function

    ''' <summary>
    ''' This returns the live array, so writes to its elements change what is drawn. It is empty
    ''' until a build has happened.
    ''' </summary>
    Protected ReadOnly Property Vertici() As T()
        Get
            Return m_vb
        End Get
    End Property

    Protected ReadOnly Property Indici() As Int16()
        Get
            Return m_ib
        End Get
    End Property

    Protected ReadOnly Property NumeroTriangoli() As Integer
        Get
            Return m_nt
        End Get
    End Property

    ''' <summary>
    ''' Called once per node during ArrayCrea, with c1 = i1/N1 and c2 = i2/N2, both in [0,1].
    ''' </summary>
    Protected MustOverride Function Valore(ByVal i1 As Integer, ByVal i2 As Integer, ByVal c1 As Single, ByVal c2 As Single) As T
    ''' <summary>
    ''' Moves one node of an already built grid. The subclasses write straight into the vertex
    ''' array, so they need a prior draw or build.
    ''' </summary>
    Public MustOverride Sub AssegnaCoordinate(ByVal i1 As Integer, ByVal i2 As Integer, ByVal v As G3dPunto)

    ''' <summary>
    ''' Two grids are equal when their corners and divisions are; the subclasses add their own
    ''' fields.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        ' TypeOf rejects Nothing and other vertex types; vertex arrays and AssegnaCoordinate edits
        ' play no part in equality.
        If TypeOf obj Is DirXGrigliaQuad(Of T) = False Then
            Return False
        End If
        Dim e As DirXGrigliaQuad(Of T) = DirectCast(obj, DirXGrigliaQuad(Of T))
        If m_p0 <> e.m_p0 OrElse m_p1 <> e.m_p1 OrElse m_p2 <> e.m_p2 OrElse m_p3 <> e.m_p3 Then Return False
        If m_n1 <> e.m_n1 OrElse m_n2 <> e.m_n2 Then Return False
        Return True
    End Function
End Class

''' <summary>
''' Textured grid: each vertex carries a position and texture coordinates chosen by Disposizione.
''' </summary>
<Serializable()> Public NotInheritable Class DirXGrigliaQuadTexture
    Inherits DirXGrigliaQuad(Of CustomVertex.PositionTextured)
    Implements ICloneable

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto, ByVal p2 As G3dPunto, ByVal p3 As G3dPunto, ByVal n1 As Integer, ByVal n2 As Integer, ByVal dt As DispoTex)
        MyBase.New(p0, p1, p2, p3, n1, n2)
        m_dt = dt
    End Sub

    Protected Sub New(ByVal e As DirXGrigliaQuadTexture)
        MyBase.New(DirectCast(e, DirXGrigliaQuad(Of CustomVertex.PositionTextured)))
        m_dt = e.m_dt
    End Sub

    <Serializable()> Public Enum DispoTex
        ''' <summary>
        ''' Normale stretches one copy of the texture over the whole grid; Mosaico maps one copy
        ''' onto every cell.
        ''' </summary>
        Normale
        Mosaico
    End Enum

    ''' <summary>
    ''' It defaults to Normale, the first enum value, when the parameterless constructor is used.
    ''' </summary>
    Private m_dt As DispoTex

    Public Property Disposizione() As DispoTex
        Get
            Return m_dt
        End Get
        Set(ByVal value As DispoTex)
            If m_dt <> value Then
                m_dt = value
                ' Texture coordinates are fixed when the vertices are built, so a new layout needs
                ' a rebuild.
                ArrayElimina()
            End If
        End Set
    End Property

    Public Sub Disegna(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno, ByVal tex As DirXTexture)
        If ArrayPredisponi() = False Then Return
        ' The world transform is set on every draw, so it never inherits the previous object's
        ' transform.
        If opzd.TrasfApplica Then
            dis.Device.Transform.World = opzd.TrasfD3D
        Else
            dis.Device.Transform.World = Matrix.Identity
        End If
        ' The texture state is set before the draw call so that this surface uses it.
        DirX.ImpostaTextureSuperficie(dis.Device, opzd, tex)
        ArrayDisegna(dis, opzd)
    End Sub

    ''' <summary>
    ''' Bilinear interpolation of the four corners, after LHPunto conversion. At (c1,c2)=(1,1) the
    ''' terms add to lp0 + (lp1-lp0) + (lp3-lp0) + (lp0-lp1+lp2-lp3) = lp2.
    ''' </summary>
    Protected Overrides Function Valore(ByVal i1 As Integer, ByVal i2 As Integer, ByVal c1 As Single, ByVal c2 As Single) As CustomVertex.PositionTextured
        Dim lp0 As Vector3 = DirX.LHPunto(P0)
        Dim lp1 As Vector3 = DirX.LHPunto(P1)
        Dim lp2 As Vector3 = DirX.LHPunto(P2)
        Dim lp3 As Vector3 = DirX.LHPunto(P3)
        Dim v As New CustomVertex.PositionTextured
        Dim pu As Vector3 = lp0
        Dim pv As Vector3 = lp1 - lp0
        Dim pw As Vector3 = lp3 - lp0
        ' This cross term is zero when the corners form a parallelogram, and the grid is then
        ' planar and evenly spaced.
        Dim pt As Vector3 = lp0 - lp1 + lp2 - lp3
        v.Position = pu + pv * c1 + pw * c2 + pt * c1 * c2
        Select Case m_dt
            Case DispoTex.Normale
                v.Tu = c1
                v.Tv = c2
            Case Else
                ' Coordinates alternate 0,1,0,1 along each direction, so every cell shows the
                ' whole texture and neighbouring cells show it mirrored.
                v.Tu = i1 Mod 2
                v.Tv = i2 Mod 2
        End Select
        Return v
    End Function

    Public Overrides Sub AssegnaCoordinate(ByVal i1 As Integer, ByVal i2 As Integer, ByVal v As G3dPunto)
        Dim i As Integer = Me.ArrayIndiceVertice(i1, i2)
        ' Vertici returns the array itself, so this writes into the stored vertex.
        Me.Vertici(i).Position = DirX.LHPunto(v)
    End Sub

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Shadows Function Clone() As DirXGrigliaQuadTexture
        ' This goes through the copy constructor, so the clone also gets its own copies of the
        ' arrays.
        Return New DirXGrigliaQuadTexture(DirectCast(Me, DirXGrigliaQuadTexture))
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then
            Return False
        End If
        If obj Is Nothing Then
            Return False
        End If
        If TypeOf obj Is DirXGrigliaQuadTexture = False Then
            Return False
        End If
        Dim e As DirXGrigliaQuadTexture = DirectCast(obj, DirXGrigliaQuadTexture)
        ' The base already matched corners and divisions; only the texture layout remains.
        If Me.m_dt <> e.m_dt Then Return False
        Return True
    End Function
End Class

''' <summary>
''' Coloured grid: each vertex colour is derived from four corner colours, and transparency is
''' tracked for the surface state.
''' </summary>
<Serializable()> Public NotInheritable Class DirXGrigliaQuadColore
    Inherits DirXGrigliaQuad(Of CustomVertex.PositionColored)
    Implements ICloneable

    Private m_c0 As Color
    Private m_c1 As Color
    Private m_c2 As Color
    Private m_c3 As Color
    ''' <summary>
    ''' Kept up to date by the constructors and every colour setter so that Disegna can pass it
    ''' without checking the colours again.
    ''' </summary>
    Private m_ab As Boolean 'C'è almeno un colore con trasparenza, colore alfa <> 255

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto, ByVal p2 As G3dPunto, ByVal p3 As G3dPunto, ByVal n1 As Integer, ByVal n2 As Integer, ByVal c As Color)
        ' Uses the same colour at all four corners, so every vertex gets that colour.
        Me.New(p0, p1, p2, p3, n1, n2, c, c, c, c)
    End Sub


    Public Sub New(ByVal p0 As G3dPunto, ByVal p1 As G3dPunto, ByVal p2 As G3dPunto, ByVal p3 As G3dPunto, ByVal n1 As Integer, ByVal n2 As Integer, ByVal c0 As Color, ByVal c1 As Color, ByVal c2 As Color, ByVal c3 As Color)
        MyBase.New(p0, p1, p2, p3, n1, n2)
        m_c0 = c0
        m_c1 = c1
        m_c2 = c2
        m_c3 = c3
        m_ab = False
        If c0.A <> 255 OrElse c1.A <> 255 OrElse c2.A <> 255 OrElse c3.A <> 255 Then
            m_ab = True
        End If
    End Sub

    Protected Sub New(ByVal e As DirXGrigliaQuadColore)
        MyBase.New(DirectCast(e, DirXGrigliaQuad(Of CustomVertex.PositionColored)))
        m_c0 = e.m_c0
        m_c1 = e.m_c1
        m_c2 = e.m_c2
        m_c3 = e.m_c3
        m_ab = e.m_ab
    End Sub


    Public Property C0() As Color
        Get
            Return m_c0
        End Get
        Set(ByVal value As Color)
            ' Compares ARGB values, so colours with equal components count as unchanged and
            ' trigger no rebuild.
            If m_c0.ToArgb <> value.ToArgb Then
                m_c0 = value
                ' Recomputed from all four colours, since changing one corner can either add or
                ' remove the last transparent corner.
                m_ab = m_c0.A <> 255 OrElse m_c1.A <> 255 OrElse m_c2.A <> 255 OrElse m_c3.A <> 255
                ArrayElimina()
            End If
        End Set
    End Property

    Public Property C1() As Color
        Get
            Return m_c1
        End Get
        Set(ByVal value As Color)
            If m_c1.ToArgb <> value.ToArgb Then
                m_c1 = value
                m_ab = m_c0.A <> 255 OrElse m_c1.A <> 255 OrElse m_c2.A <> 255 OrElse m_c3.A <> 255
                ArrayElimina()
            End If
        End Set
    End Property

    Public Property C2() As Color
        Get
            Return m_c2
        End Get
        Set(ByVal value As Color)
            If m_c2.ToArgb <> value.ToArgb Then
                m_c2 = value
                m_ab = m_c0.A <> 255 OrElse m_c1.A <> 255 OrElse m_c2.A <> 255 OrElse m_c3.A <> 255
                ArrayElimina()
            End If
        End Set
    End Property

    Public Property C3() As Color
        Get
            Return m_c3
        End Get
        Set(ByVal value As Color)
            If m_c3.ToArgb <> value.ToArgb Then
                m_c3 = value
                m_ab = m_c0.A <> 255 OrElse m_c1.A <> 255 OrElse m_c2.A <> 255 OrElse m_c3.A <> 255
                ArrayElimina()
            End If
        End Set
    End Property

    Public Sub Disegna(ByVal dis As DirXDisegnatore, ByVal opzd As DirX.OpzDisegno)
        If ArrayPredisponi() = False Then Return
        If opzd.TrasfApplica Then
            dis.Device.Transform.World = opzd.TrasfD3D
        Else
            dis.Device.Transform.World = Matrix.Identity
        End If
        ' The transparency flag goes along with the colour state set here.
        DirX.ImpostaColoreSuperficie(dis.Device, opzd, m_ab)
        ArrayDisegna(dis, opzd)
    End Sub

    Protected Overrides Function Valore(ByVal i1 As Integer, ByVal i2 As Integer, ByVal c1 As Single, ByVal c2 As Single) As CustomVertex.PositionColored
        Dim lp0 As Vector3 = DirX.LHPunto(P0)
        Dim lp1 As Vector3 = DirX.LHPunto(P1)
        Dim lp2 As Vector3 = DirX.LHPunto(P2)
        Dim lp3 As Vector3 = DirX.LHPunto(P3)
        Dim v As CustomVertex.PositionColored
        Dim pu As Vector3 = lp0
        Dim pv As Vector3 = lp1 - lp0
        Dim pw As Vector3 = lp3 - lp0
        Dim pt As Vector3 = lp0 - lp1 + lp2 - lp3
        v.Position = pu + pv * c1 + pw * c2 + pt * c1 * c2
        ' ColoreMedio receives the four corner colours and this node's fractions; its result is
        ' stored as an ARGB integer.
        v.Color = Col.ColoreMedio(m_c0, m_c1, m_c2, m_c3, c1, c2).ToArgb
        Return v
    End Function

    Public Overrides Sub AssegnaCoordinate(ByVal i1 As Integer, ByVal i2 As Integer, ByVal v As G3dPunto)
        Dim i As Integer = Me.ArrayIndiceVertice(i1, i2)
        ' Only the position changes; the vertex colour keeps the value computed at build time.
        Me.Vertici(i).Position = DirX.LHPunto(v)
    End Sub

    Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
        Return Me.Clone()
    End Function

    Public Shadows Function Clone() As DirXGrigliaQuadColore
        Return New DirXGrigliaQuadColore(DirectCast(Me, DirXGrigliaQuadColore))
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If MyBase.Equals(obj) = False Then
            Return False
        End If
        If obj Is Nothing Then
            Return False
        End If
        If TypeOf obj Is DirXGrigliaQuadColore = False Then
            Return False
        End If
        Dim e As DirXGrigliaQuadColore = DirectCast(obj, DirXGrigliaQuadColore)
        ' Colours are compared by ARGB value, matching how the setters detect a change.
        If Me.m_c0.ToArgb <> e.m_c0.ToArgb Then Return False
        If Me.m_c1.ToArgb <> e.m_c1.ToArgb Then Return False
        If Me.m_c2.ToArgb <> e.m_c2.ToArgb Then Return False
        If Me.m_c3.ToArgb <> e.m_c3.ToArgb Then Return False
        If Me.m_ab <> e.m_ab Then Return False
        Return True
    End Function
End Class
