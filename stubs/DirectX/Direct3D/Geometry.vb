' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D.Geometry), an outside library that is not
' to be had here. Bounding volumes and ray tests over the vertices that the 3-D viewer hands in;
' the math computes for real.
Option Strict On

Namespace Microsoft.DirectX.Direct3D

    Public NotInheritable Class Geometry
        Private Sub New()
        End Sub

        Private Shared Function Posizioni(ByVal gs As GraphicsStream, ByVal n As Integer, ByVal vf As VertexFormats) As Vector3()
            Dim st As Integer = FormatoVertice.Dimensione(vf)
            Dim p(n - 1) As Vector3
            For i As Integer = 0 To n - 1
                p(i) = New Vector3(gs.LeggiSingle(i * st), gs.LeggiSingle(i * st + 4), gs.LeggiSingle(i * st + 8))
            Next
            Return p
        End Function

        Private Shared Function Posizioni(ByVal a As Array, ByVal vf As VertexFormats) As Vector3()
            Dim b() As Byte = GraphicsStream.ByteDaArray(a)
            Dim n As Integer = b.Length \ Math.Max(1, FormatoVertice.Dimensione(vf))
            Return Posizioni(New GraphicsStream(b, 0, b.Length), n, vf)
        End Function

        ''' <summary>Centre at the mean of the positions; the radius reaches the farthest one.</summary>
        Private Shared Function Sfera(ByVal p() As Vector3, ByRef center As Vector3) As Single
            If p.Length = 0 Then
                center = Vector3.Empty
                Return 0.0F
            End If
            Dim x As Double = 0.0, y As Double = 0.0, z As Double = 0.0
            For Each v As Vector3 In p
                x += v.X : y += v.Y : z += v.Z
            Next
            center = New Vector3(CSng(x / p.Length), CSng(y / p.Length), CSng(z / p.Length))
            Dim r As Single = 0.0F
            For Each v As Vector3 In p
                r = Math.Max(r, (v - center).Length())
            Next
            Return r
        End Function

        Public Shared Function ComputeBoundingSphere(ByVal pointsFvf As GraphicsStream, ByVal numVertices As Integer, _
                                                     ByVal vertexFormat As VertexFormats, ByRef center As Vector3) As Single
            Return Sfera(Posizioni(pointsFvf, numVertices, vertexFormat), center)
        End Function

        Public Shared Function ComputeBoundingSphere(ByVal pointsFvf As Array, ByVal vertexFormat As VertexFormats, ByRef center As Vector3) As Single
            Return Sfera(Posizioni(pointsFvf, vertexFormat), center)
        End Function

        Public Shared Sub ComputeBoundingBox(ByVal pointsFvf As GraphicsStream, ByVal numVertices As Integer, ByVal vertexFormat As VertexFormats, _
                                             ByRef min As Vector3, ByRef max As Vector3)
            Dim p() As Vector3 = Posizioni(pointsFvf, numVertices, vertexFormat)
            If p.Length = 0 Then
                min = Vector3.Empty
                max = Vector3.Empty
                Return
            End If
            min = p(0)
            max = p(0)
            For Each v As Vector3 In p
                min = New Vector3(Math.Min(min.X, v.X), Math.Min(min.Y, v.Y), Math.Min(min.Z, v.Z))
                max = New Vector3(Math.Max(max.X, v.X), Math.Max(max.Y, v.Y), Math.Max(max.Z, v.Z))
            Next
        End Sub

        ''' <summary>True when the ray from rayPosition along rayDirection meets the sphere at or ahead of its start.</summary>
        Public Shared Function SphereBoundProbe(ByVal center As Vector3, ByVal radius As Single, _
                                                ByVal rayPosition As Vector3, ByVal rayDirection As Vector3) As Boolean
            Dim oc As Vector3 = rayPosition - center
            Dim a As Double = Vector3.Dot(rayDirection, rayDirection)
            Dim b As Double = 2.0 * Vector3.Dot(rayDirection, oc)
            Dim c As Double = Vector3.Dot(oc, oc) - CDbl(radius) * radius
            If c <= 0.0 Then Return True
            If a = 0.0 Then Return False
            Dim d As Double = b * b - 4.0 * a * c
            If d < 0.0 Then Return False
            Return (-b + Math.Sqrt(d)) / (2.0 * a) >= 0.0
        End Function

        ''' <summary>
        ''' Ray against triangle p0 p1 p2. On a hit the point is p0 + u (p1 - p0) + v (p2 - p0) and
        ''' dist is its distance along the ray in units of the direction's length.
        ''' </summary>
        Friend Shared Function IntersectTri(ByVal p0 As Vector3, ByVal p1 As Vector3, ByVal p2 As Vector3, _
                                            ByVal rayPosition As Vector3, ByVal rayDirection As Vector3, _
                                            ByRef u As Single, ByRef v As Single, ByRef dist As Single) As Boolean
            Dim e1 As Vector3 = p1 - p0
            Dim e2 As Vector3 = p2 - p0
            Dim pv As Vector3 = Vector3.Cross(rayDirection, e2)
            Dim det As Double = Vector3.Dot(e1, pv)
            If Math.Abs(det) < 1.0E-12 Then Return False
            Dim tv As Vector3 = rayPosition - p0
            Dim uu As Double = Vector3.Dot(tv, pv) / det
            If uu < 0.0 OrElse uu > 1.0 Then Return False
            Dim qv As Vector3 = Vector3.Cross(tv, e1)
            Dim vv As Double = Vector3.Dot(rayDirection, qv) / det
            If vv < 0.0 OrElse uu + vv > 1.0 Then Return False
            Dim t As Double = Vector3.Dot(e2, qv) / det
            If t < 0.0 Then Return False
            u = CSng(uu)
            v = CSng(vv)
            dist = CSng(t)
            Return True
        End Function
    End Class

    Public Structure IntersectInformation
        Public FaceIndex As Integer
        Public U As Single
        Public V As Single
        Public Dist As Single
    End Structure

    ''' <summary>Sizes and offsets of the vertex components, in the order of the format flags.</summary>
    Friend Module FormatoVertice
        Friend Function Dimensione(ByVal vf As VertexFormats) As Integer
            Return Offset(vf, CType(VertexFormats.Texture1 * 2, VertexFormats))
        End Function

        ''' <summary>Byte offset of a component inside the vertex, or -1 if the format lacks it.</summary>
        Friend Function Offset(ByVal vf As VertexFormats, ByVal comp As VertexFormats) As Integer
            Dim o As Integer = 0
            For Each c As VertexFormats In New VertexFormats() {VertexFormats.Position, VertexFormats.Transformed, VertexFormats.Normal, VertexFormats.Diffuse, VertexFormats.Texture1}
                If c = comp Then Return If((vf And c) = c, o, -1)
                If (vf And c) = c Then o += Lunghezza(c)
            Next
            Return o
        End Function

        Friend Function Lunghezza(ByVal c As VertexFormats) As Integer
            Select Case c
                Case VertexFormats.Position, VertexFormats.Normal : Return 12
                Case VertexFormats.Transformed : Return 16
                Case VertexFormats.Diffuse : Return 4
                Case Else : Return 8
            End Select
        End Function
    End Module

End Namespace
