' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D.Mesh), an outside library that is not to
' be had here. A mesh keeps its vertex bytes and 16-bit indices: the shapes are built for real,
' normals, adjacency and ray picking are computed over the kept triangles, and drawing does nothing.
' Reading .x files is not part of the stand-in.
Option Strict On

Imports System.Drawing

Namespace Microsoft.DirectX.Direct3D

    Public NotInheritable Class Mesh
        Implements IDisposable

        Private ReadOnly m_vf As VertexFormats
        Private ReadOnly m_opz As MeshFlags
        Private ReadOnly m_nf As Integer
        Private ReadOnly m_nv As Integer
        Private ReadOnly m_vdat() As Byte
        Private ReadOnly m_idat() As Byte
        Private m_lockv As Array
        Private m_locki As Array
        Private m_disp As Boolean

        Public Sub New(ByVal numFaces As Integer, ByVal numVertices As Integer, ByVal options As MeshFlags, _
                       ByVal vertexFormat As VertexFormats, ByVal device As Device)
            m_vf = vertexFormat
            m_opz = options
            m_nf = numFaces
            m_nv = numVertices
            ' The device is not kept, and the indices are always 16-bit (two bytes each) whatever
            ' the options say; Managed DirectX keeps 32-bit indices for a mesh created with its
            ' 32-bit flag.
            ReDim m_vdat(numVertices * FormatoVertice.Dimensione(vertexFormat) - 1)
            ReDim m_idat(numFaces * 3 * 2 - 1)
        End Sub

#Region " Dati "

        Public ReadOnly Property NumberFaces() As Integer
            Get
                Return m_nf
            End Get
        End Property

        Public ReadOnly Property NumberVertices() As Integer
            Get
                Return m_nv
            End Get
        End Property

        Public ReadOnly Property NumberBytesPerVertex() As Integer
            Get
                Return FormatoVertice.Dimensione(m_vf)
            End Get
        End Property

        Public ReadOnly Property VertexFormat() As VertexFormats
            Get
                Return m_vf
            End Get
        End Property

        Public ReadOnly Property Options() As MeshOptions
            Get
                Return New MeshOptions(m_opz)
            End Get
        End Property

        ''' <summary>A view over the mesh's vertices: what is written through it stays in the mesh.</summary>
        Public ReadOnly Property VertexBuffer() As VertexBuffer
            Get
                Return New VertexBuffer(m_vdat)
            End Get
        End Property

        Public ReadOnly Property IndexBuffer() As IndexBuffer
            Get
                Return New IndexBuffer(m_idat)
            End Get
        End Property

        ''' <summary>
        ''' The flags are ignored and the stream writes straight into the mesh's own bytes whatever
        ''' they ask for, whereas Managed DirectX passes lock flags on to Direct3D.
        ''' </summary>
        Public Function LockVertexBuffer(ByVal flags As LockFlags) As GraphicsStream
            Return New GraphicsStream(m_vdat, 0, m_vdat.Length)
        End Function

        ''' <summary>The vertices as an array of the given type; UnlockVertexBuffer writes it back.</summary>
        Public Function LockVertexBuffer(ByVal typeVertex As Type, ByVal flags As LockFlags, ByVal ParamArray ranks() As Integer) As Array
            ' Only ranks(0) is used and the flags are ignored; the array is filled from the mesh
            ' bytes and holds the vertex count asked for, not the mesh's own.
            m_lockv = Array.CreateInstance(typeVertex, ranks(0))
            GraphicsStream.ArrayDaByte(m_vdat, 0, m_lockv)
            Return m_lockv
        End Function

        Public Sub UnlockVertexBuffer()
            If m_lockv IsNot Nothing Then Call New GraphicsStream(m_vdat, 0, m_vdat.Length).Write(m_lockv)
            m_lockv = Nothing
        End Sub

        Public Function LockIndexBuffer(ByVal typeIndex As Type, ByVal flags As LockFlags, ByVal ParamArray ranks() As Integer) As Array
            m_locki = Array.CreateInstance(typeIndex, ranks(0))
            GraphicsStream.ArrayDaByte(m_idat, 0, m_locki)
            Return m_locki
        End Function

        Public Sub UnlockIndexBuffer()
            If m_locki IsNot Nothing Then Call New GraphicsStream(m_idat, 0, m_idat.Length).Write(m_locki)
            m_locki = Nothing
        End Sub

        Private Function Posizione(ByVal i As Integer) As Vector3
            Dim o As Integer = i * FormatoVertice.Dimensione(m_vf)
            Return New Vector3(BitConverter.ToSingle(m_vdat, o), BitConverter.ToSingle(m_vdat, o + 4), BitConverter.ToSingle(m_vdat, o + 8))
        End Function

        Private Function Indice(ByVal k As Integer) As Integer
            Return BitConverter.ToUInt16(m_idat, 2 * k)
        End Function

        Private Sub ScriviSingle(ByVal o As Integer, ByVal s As Single)
            Array.Copy(BitConverter.GetBytes(s), 0, m_vdat, o, 4)
        End Sub

#End Region

#Region " Operazioni "

        ''' <summary>A copy in another vertex format: the components that both formats have are copied.</summary>
        Public Function Clone(ByVal options As MeshFlags, ByVal vertexFormat As VertexFormats, ByVal device As Device) As Mesh
            Dim m As New Mesh(m_nf, m_nv, options, vertexFormat, device)
            Array.Copy(m_idat, m.m_idat, m_idat.Length)
            Dim s0 As Integer = FormatoVertice.Dimensione(m_vf), s1 As Integer = FormatoVertice.Dimensione(vertexFormat)
            For Each c As VertexFormats In New VertexFormats() {VertexFormats.Position, VertexFormats.Normal, VertexFormats.Diffuse, VertexFormats.Texture1}
                Dim o0 As Integer = FormatoVertice.Offset(m_vf, c), o1 As Integer = FormatoVertice.Offset(vertexFormat, c)
                If o0 < 0 OrElse o1 < 0 Then Continue For
                For i As Integer = 0 To m_nv - 1
                    Array.Copy(m_vdat, i * s0 + o0, m.m_vdat, i * s1 + o1, FormatoVertice.Lunghezza(c))
                Next
            Next
            Return m
        End Function

        ''' <summary>Vertex normals as the normalised sum of the normals of the faces that use them.</summary>
        Public Sub ComputeNormals()
            Dim ofn As Integer = FormatoVertice.Offset(m_vf, VertexFormats.Normal)
            If ofn < 0 Then Throw New InvalidOperationException("The vertex format has no normal.")
            Dim n(m_nv - 1) As Vector3
            For f As Integer = 0 To m_nf - 1
                Dim a As Integer = Indice(3 * f), b As Integer = Indice(3 * f + 1), c As Integer = Indice(3 * f + 2)
                If a >= m_nv OrElse b >= m_nv OrElse c >= m_nv Then Continue For
                Dim p0 As Vector3 = Posizione(a)
                Dim fn As Vector3 = Vector3.Cross(Posizione(b) - p0, Posizione(c) - p0)
                n(a) += fn : n(b) += fn : n(c) += fn
            Next
            Dim st As Integer = FormatoVertice.Dimensione(m_vf)
            For i As Integer = 0 To m_nv - 1
                Dim v As Vector3 = Vector3.Normalize(n(i))
                ScriviSingle(i * st + ofn, v.X)
                ScriviSingle(i * st + ofn + 4, v.Y)
                ScriviSingle(i * st + ofn + 8, v.Z)
            Next
        End Sub

        ''' <summary>
        ''' For each edge of each face, the face that shares it, or -1. Vertices closer than epsilon
        ''' count as one.
        ''' </summary>
        Public Sub GenerateAdjacency(ByVal epsilon As Single, ByVal adjacency() As Integer)
            Dim rap(m_nv - 1) As Integer
            For i As Integer = 0 To m_nv - 1
                rap(i) = i
                Dim pi As Vector3 = Posizione(i)
                For j As Integer = 0 To i - 1
                    If rap(j) = j AndAlso (Posizione(j) - pi).Length() <= epsilon Then
                        rap(i) = j
                        Exit For
                    End If
                Next
            Next
            Dim lati As New Dictionary(Of Long, List(Of Integer))
            For f As Integer = 0 To m_nf - 1
                For e As Integer = 0 To 2
                    adjacency(3 * f + e) = -1
                    Dim k As Long = ChiaveLato(f, e, rap)
                    If k < 0 Then Continue For
                    If Not lati.ContainsKey(k) Then lati(k) = New List(Of Integer)
                    lati(k).Add(f)
                Next
            Next
            For f As Integer = 0 To m_nf - 1
                For e As Integer = 0 To 2
                    Dim k As Long = ChiaveLato(f, e, rap)
                    If k < 0 Then Continue For
                    For Each g As Integer In lati(k)
                        If g <> f Then adjacency(3 * f + e) = g : Exit For
                    Next
                Next
            Next
        End Sub

        Private Function ChiaveLato(ByVal f As Integer, ByVal e As Integer, ByVal rap() As Integer) As Long
            Dim a As Integer = Indice(3 * f + e), b As Integer = Indice(3 * f + (e + 1) Mod 3)
            If a >= m_nv OrElse b >= m_nv Then Return -1
            a = rap(a) : b = rap(b)
            If a = b Then Return -1
            Return CLng(Math.Min(a, b)) * 65536L + Math.Max(a, b)
        End Function

        ''' <summary>Keeps the order of faces and vertices, which is a valid result of any optimisation.</summary>
        Public Sub OptimizeInPlace(ByVal flags As MeshFlags, ByVal adjacencyIn() As Integer)
            ' Neither flags nor adjacencyIn is read here, while Managed DirectX reorders faces and
            ' vertices according to the flags and uses the adjacency it is given.
            VerificaAttivo()
        End Sub

        Public Sub DrawSubset(ByVal attributeID As Integer)
            ' Here attributeID is ignored, since this mesh keeps no attribute table; in Managed
            ' DirectX the call draws the faces whose attribute matches it.
            VerificaAttivo()
        End Sub

        ''' <summary>The nearest triangle that the ray meets at or ahead of its start.</summary>
        Public Function Intersect(ByVal rayPos As Vector3, ByVal rayDir As Vector3, ByRef closestHit As IntersectInformation) As Boolean
            VerificaAttivo()
            Dim trovato As Boolean = False
            For f As Integer = 0 To m_nf - 1
                Dim a As Integer = Indice(3 * f), b As Integer = Indice(3 * f + 1), c As Integer = Indice(3 * f + 2)
                If a >= m_nv OrElse b >= m_nv OrElse c >= m_nv Then Continue For
                Dim u, v, d As Single
                If Geometry.IntersectTri(Posizione(a), Posizione(b), Posizione(c), rayPos, rayDir, u, v, d) Then
                    If Not trovato OrElse d < closestHit.Dist Then
                        closestHit.FaceIndex = f
                        closestHit.U = u
                        closestHit.V = v
                        closestHit.Dist = d
                        trovato = True
                    End If
                End If
            Next
            Return trovato
        End Function

        Private Sub VerificaAttivo()
            If m_disp Then Throw New ObjectDisposedException("Mesh")
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' This only sets a mark: Intersect, DrawSubset and OptimizeInPlace then throw
            ' ObjectDisposedException, yet locks, Clone, ComputeNormals and the properties keep
            ' working, whereas Managed DirectX releases the underlying Direct3D mesh.
            m_disp = True
        End Sub

#End Region

#Region " Forme "

        Public Shared Function FromFile(ByVal filename As String, ByVal options As MeshFlags, ByVal device As Device, _
                                        ByRef materials() As ExtendedMaterial) As Mesh
            Throw New NotSupportedException("The Managed DirectX stand-in does not read .x mesh files: " & filename)
        End Function

        Public Shared Function FromStream(ByVal stream As IO.Stream, ByVal options As MeshFlags, ByVal device As Device, _
                                          ByRef materials() As ExtendedMaterial) As Mesh
            Throw New NotSupportedException("The Managed DirectX stand-in does not read .x mesh streams.")
        End Function

        ''' <summary>Box centred on the origin, four vertices with the face normal on each side.</summary>
        Public Shared Function Box(ByVal device As Device, ByVal width As Single, ByVal height As Single, ByVal depth As Single) As Mesh
            Dim cm As New CostruttoreMesh
            Dim h As New Vector3(width / 2.0F, height / 2.0F, depth / 2.0F)
            Dim assi() As Vector3 = {New Vector3(1, 0, 0), New Vector3(0, 1, 0), New Vector3(0, 0, 1)}
            For a As Integer = 0 To 2
                Dim t1 As Vector3 = assi((a + 1) Mod 3), t2 As Vector3 = assi((a + 2) Mod 3)
                For Each s As Single In New Single() {-1.0F, 1.0F}
                    Dim n As Vector3 = assi(a) * s
                    Dim c As Vector3 = Scala(n, h)
                    Dim u As Vector3 = Scala(t1, h), w As Vector3 = Scala(t2, h)
                    Dim i0 As Integer = cm.Vertice(c - u - w, n)
                    Dim i1 As Integer = cm.Vertice(c + u - w, n)
                    Dim i2 As Integer = cm.Vertice(c + u + w, n)
                    Dim i3 As Integer = cm.Vertice(c - u + w, n)
                    cm.Triangolo(i0, i1, i2, n)
                    cm.Triangolo(i0, i2, i3, n)
                Next
            Next
            Return cm.Crea(device)
        End Function

        Private Shared Function Scala(ByVal a As Vector3, ByVal b As Vector3) As Vector3
            Return New Vector3(a.X * b.X, a.Y * b.Y, a.Z * b.Z)
        End Function

        ''' <summary>Sphere centred on the origin with its poles on the Z axis.</summary>
        Public Shared Function Sphere(ByVal device As Device, ByVal radius As Single, ByVal slices As Integer, ByVal stacks As Integer) As Mesh
            Dim cm As New CostruttoreMesh
            Dim nord As Integer = cm.Vertice(New Vector3(0, 0, radius), New Vector3(0, 0, 1))
            Dim anelli(stacks - 2, slices - 1) As Integer
            For i As Integer = 1 To stacks - 1
                Dim ph As Double = Math.PI * i / stacks
                For j As Integer = 0 To slices - 1
                    Dim th As Double = 2.0 * Math.PI * j / slices
                    Dim n As New Vector3(CSng(Math.Sin(ph) * Math.Cos(th)), CSng(Math.Sin(ph) * Math.Sin(th)), CSng(Math.Cos(ph)))
                    anelli(i - 1, j) = cm.Vertice(n * radius, n)
                Next
            Next
            Dim sud As Integer = cm.Vertice(New Vector3(0, 0, -radius), New Vector3(0, 0, -1))
            For j As Integer = 0 To slices - 1
                Dim j1 As Integer = (j + 1) Mod slices
                cm.TriangoloEsterno(nord, anelli(0, j), anelli(0, j1))
                For i As Integer = 0 To stacks - 3
                    cm.TriangoloEsterno(anelli(i, j), anelli(i + 1, j), anelli(i + 1, j1))
                    cm.TriangoloEsterno(anelli(i, j), anelli(i + 1, j1), anelli(i, j1))
                Next
                cm.TriangoloEsterno(sud, anelli(stacks - 2, j1), anelli(stacks - 2, j))
            Next
            Return cm.Crea(device)
        End Function

        ''' <summary>
        ''' Cylinder or truncated cone along Z, centred on the origin: radius1 at z = -length/2,
        ''' radius2 at z = +length/2, closed by two caps.
        ''' </summary>
        Public Shared Function Cylinder(ByVal device As Device, ByVal radius1 As Single, ByVal radius2 As Single, ByVal length As Single, _
                                        ByVal slices As Integer, ByVal stacks As Integer) As Mesh
            Dim cm As New CostruttoreMesh
            Dim pend As Single = If(length <> 0.0F, (radius1 - radius2) / length, 0.0F)
            Dim fianco(stacks, slices - 1) As Integer
            For k As Integer = 0 To stacks
                Dim z As Single = -length / 2.0F + length * k / stacks
                Dim r As Single = radius1 + (radius2 - radius1) * k / stacks
                For j As Integer = 0 To slices - 1
                    Dim th As Double = 2.0 * Math.PI * j / slices
                    Dim cs As Single = CSng(Math.Cos(th)), sn As Single = CSng(Math.Sin(th))
                    fianco(k, j) = cm.Vertice(New Vector3(r * cs, r * sn, z), Vector3.Normalize(New Vector3(cs, sn, pend)))
                Next
            Next
            For k As Integer = 0 To stacks - 1
                For j As Integer = 0 To slices - 1
                    Dim j1 As Integer = (j + 1) Mod slices
                    Dim th As Double = 2.0 * Math.PI * (j + 0.5) / slices
                    Dim fuori As New Vector3(CSng(Math.Cos(th)), CSng(Math.Sin(th)), 0)
                    cm.Triangolo(fianco(k, j), fianco(k + 1, j), fianco(k + 1, j1), fuori)
                    cm.Triangolo(fianco(k, j), fianco(k + 1, j1), fianco(k, j1), fuori)
                Next
            Next
            For Each estremo As Integer In New Integer() {0, 1}
                Dim z As Single = If(estremo = 0, -length / 2.0F, length / 2.0F)
                Dim r As Single = If(estremo = 0, radius1, radius2)
                Dim n As New Vector3(0, 0, If(estremo = 0, -1.0F, 1.0F))
                Dim c As Integer = cm.Vertice(New Vector3(0, 0, z), n)
                Dim bordo(slices - 1) As Integer
                For j As Integer = 0 To slices - 1
                    Dim th As Double = 2.0 * Math.PI * j / slices
                    bordo(j) = cm.Vertice(New Vector3(r * CSng(Math.Cos(th)), r * CSng(Math.Sin(th)), z), n)
                Next
                For j As Integer = 0 To slices - 1
                    cm.Triangolo(c, bordo(j), bordo((j + 1) Mod slices), n)
                Next
            Next
            Return cm.Crea(device)
        End Function

        ''' <summary>
        ''' Text in the XY plane from x = 0 along +X, extruded from z = 0 back to -extrusion; one unit is the font's em.
        ''' Each visible character is the box of its cell up to the ascent; glyphMetrics gets the
        ''' advance and box of every character.
        ''' </summary>
        Public Shared Function TextFromFont(ByVal device As Device, ByVal font As Font, ByVal text As String, _
                                            ByVal deviation As Single, ByVal extrusion As Single, _
                                            ByRef glyphMetrics() As GlyphMetricsFloat) As Mesh
            ' The deviation argument is never read here, while Managed DirectX uses it as the
            ' largest chordal deviation allowed when it flattens glyph outlines.
            Const em As Single = 100.0F
            ReDim glyphMetrics(text.Length - 1)
            Dim cm As New CostruttoreMesh
            Using f As New Font(font.FontFamily, em, font.Style, GraphicsUnit.Pixel), _
                  bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(bmp), _
                  sf As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
                sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
                Dim asc As Single = CSng(font.FontFamily.GetCellAscent(font.Style) / font.FontFamily.GetEmHeight(font.Style))
                Dim x As Single = 0.0F
                For i As Integer = 0 To text.Length - 1
                    Dim av As Single = g.MeasureString(text(i).ToString(), f, PointF.Empty, sf).Width / em
                    Dim gm As GlyphMetricsFloat
                    gm.CellIncX = av
                    gm.CellIncY = 0.0F
                    ' White-space characters keep BlackBoxY at zero and an empty GlyphOrigin here,
                    ' so only their advance is reported.
                    If Not Char.IsWhiteSpace(text(i)) Then
                        gm.BlackBoxY = asc
                        gm.GlyphOrigin = New PointF(0.0F, asc)
                        AggiungiParallelepipedo(cm, New Vector3(x, 0, -extrusion), New Vector3(x + av, asc, 0))
                    End If
                    glyphMetrics(i) = gm
                    x += av
                Next
            End Using
            Return cm.Crea(device)
        End Function

        Private Shared Sub AggiungiParallelepipedo(ByVal cm As CostruttoreMesh, ByVal p0 As Vector3, ByVal p1 As Vector3)
            Dim c As Vector3 = (p0 + p1) * 0.5F
            Dim v(7) As Integer
            For k As Integer = 0 To 7
                Dim p As New Vector3(If((k And 1) = 0, p0.X, p1.X), If((k And 2) = 0, p0.Y, p1.Y), If((k And 4) = 0, p0.Z, p1.Z))
                v(k) = cm.Vertice(p, Vector3.Normalize(p - c))
            Next
            Dim facce(,) As Integer = {{0, 2, 3, 1}, {4, 5, 7, 6}, {0, 1, 5, 4}, {2, 6, 7, 3}, {0, 4, 6, 2}, {1, 3, 7, 5}}
            For q As Integer = 0 To 5
                Dim fuori As Vector3 = Vector3.Empty
                For k As Integer = 0 To 3
                    fuori += cm.Posizione(v(facce(q, k))) - c
                Next
                cm.Triangolo(v(facce(q, 0)), v(facce(q, 1)), v(facce(q, 2)), fuori)
                cm.Triangolo(v(facce(q, 0)), v(facce(q, 2)), v(facce(q, 3)), fuori)
            Next
        End Sub

#End Region

        ''' <summary>Gathers positions, normals and triangles, then writes a Position|Normal mesh.</summary>
        Private NotInheritable Class CostruttoreMesh
            Private ReadOnly m_p As New List(Of Vector3)
            Private ReadOnly m_n As New List(Of Vector3)
            Private ReadOnly m_i As New List(Of Short)

            Public Function Vertice(ByVal p As Vector3, ByVal n As Vector3) As Integer
                m_p.Add(p)
                m_n.Add(n)
                Return m_p.Count - 1
            End Function

            Public Function Posizione(ByVal i As Integer) As Vector3
                Return m_p(i)
            End Function

            ''' <summary>Adds the triangle wound so that its front (clockwise, left-handed) faces fuori.</summary>
            Public Sub Triangolo(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer, ByVal fuori As Vector3)
                Dim fn As Vector3 = Vector3.Cross(m_p(b) - m_p(a), m_p(c) - m_p(a))
                m_i.Add(CShort(a))
                If Vector3.Dot(fn, fuori) >= 0.0F Then
                    m_i.Add(CShort(b)) : m_i.Add(CShort(c))
                Else
                    m_i.Add(CShort(c)) : m_i.Add(CShort(b))
                End If
            End Sub

            ''' <summary>Front away from the origin, for shapes centred on it.</summary>
            Public Sub TriangoloEsterno(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer)
                Triangolo(a, b, c, m_p(a) + m_p(b) + m_p(c))
            End Sub

            Public Function Crea(ByVal dev As Device) As Mesh
                Dim m As New Mesh(m_i.Count \ 3, m_p.Count, MeshFlags.Managed, VertexFormats.Position Or VertexFormats.Normal, dev)
                Dim vv(m_p.Count - 1) As CustomVertex.PositionNormal
                For i As Integer = 0 To m_p.Count - 1
                    vv(i).Position = m_p(i)
                    vv(i).Normal = m_n(i)
                Next
                m.VertexBuffer.SetData(vv, 0, LockFlags.None)
                m.IndexBuffer.SetData(m_i.ToArray(), 0, LockFlags.None)
                Return m
            End Function
        End Class
    End Class

    Public Structure MeshOptions
        Private ReadOnly m_v As MeshFlags

        Friend Sub New(ByVal v As MeshFlags)
            m_v = v
        End Sub

        Public ReadOnly Property Value() As MeshFlags
            Get
                Return m_v
            End Get
        End Property
    End Structure

    ''' <summary>Size and advance of one character of a text mesh, in em units.</summary>
    Public Structure GlyphMetricsFloat
        ''' <summary>
        ''' There is no BlackBoxX here, while the Managed DirectX structure carries BlackBoxX next
        ''' to BlackBoxY.
        ''' </summary>
        Public BlackBoxY As Single
        Public GlyphOrigin As PointF
        Public CellIncX As Single
        Public CellIncY As Single
    End Structure

End Namespace
