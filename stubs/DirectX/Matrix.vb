' Stand-in for Managed DirectX (Microsoft.DirectX.Matrix), an outside library that is not to be
' had here. Only the members that the 3-D viewer calls; the math computes for real.
' Convention: row vectors (v * M), translation in M41..M43, left-handed view and projection.
Option Strict On

Namespace Microsoft.DirectX

    <Serializable()> _
    Public Structure Matrix
        Public M11 As Single, M12 As Single, M13 As Single, M14 As Single
        Public M21 As Single, M22 As Single, M23 As Single, M24 As Single
        Public M31 As Single, M32 As Single, M33 As Single, M34 As Single
        Public M41 As Single, M42 As Single, M43 As Single, M44 As Single

        Public Shared ReadOnly Property Identity() As Matrix
            Get
                Dim m As New Matrix
                m.M11 = 1.0F : m.M22 = 1.0F : m.M33 = 1.0F : m.M44 = 1.0F
                Return m
            End Get
        End Property

        Private Function Cella(ByVal r As Integer, ByVal c As Integer) As Single
            Select Case r * 4 + c
                Case 0 : Return M11
                Case 1 : Return M12
                Case 2 : Return M13
                Case 3 : Return M14
                Case 4 : Return M21
                Case 5 : Return M22
                Case 6 : Return M23
                Case 7 : Return M24
                Case 8 : Return M31
                Case 9 : Return M32
                Case 10 : Return M33
                Case 11 : Return M34
                Case 12 : Return M41
                Case 13 : Return M42
                Case 14 : Return M43
                Case Else : Return M44
            End Select
        End Function

        Private Shared Function DaCelle(ByVal a(,) As Double) As Matrix
            Dim m As Matrix
            m.M11 = CSng(a(0, 0)) : m.M12 = CSng(a(0, 1)) : m.M13 = CSng(a(0, 2)) : m.M14 = CSng(a(0, 3))
            m.M21 = CSng(a(1, 0)) : m.M22 = CSng(a(1, 1)) : m.M23 = CSng(a(1, 2)) : m.M24 = CSng(a(1, 3))
            m.M31 = CSng(a(2, 0)) : m.M32 = CSng(a(2, 1)) : m.M33 = CSng(a(2, 2)) : m.M34 = CSng(a(2, 3))
            m.M41 = CSng(a(3, 0)) : m.M42 = CSng(a(3, 1)) : m.M43 = CSng(a(3, 2)) : m.M44 = CSng(a(3, 3))
            Return m
        End Function

        ''' <summary>
        ''' This is private here, while Managed DirectX exposes Matrix.Multiply publicly. Products
        ''' are summed in Double and rounded once to Single, so results can differ in the last bits
        ''' from the library's single-precision arithmetic.
        ''' </summary>
        Private Shared Function Multiply(ByVal left As Matrix, ByVal right As Matrix) As Matrix
            Dim a(3, 3) As Double
            For r As Integer = 0 To 3
                For c As Integer = 0 To 3
                    Dim s As Double = 0.0
                    For k As Integer = 0 To 3
                        s += CDbl(left.Cella(r, k)) * right.Cella(k, c)
                    Next
                    a(r, c) = s
                Next
            Next
            Return DaCelle(a)
        End Function

        ''' <summary>Inverse by Gauss-Jordan elimination; a singular matrix gives the zero matrix.</summary>
        Public Shared Function Invert(ByVal source As Matrix) As Matrix
            Dim a(3, 7) As Double
            For r As Integer = 0 To 3
                For c As Integer = 0 To 3
                    a(r, c) = source.Cella(r, c)
                Next
                a(r, r + 4) = 1.0
            Next
            For c As Integer = 0 To 3
                Dim p As Integer = c
                For r As Integer = c + 1 To 3
                    If Math.Abs(a(r, c)) > Math.Abs(a(p, c)) Then p = r
                Next
                If Math.Abs(a(p, c)) < 1.0E-30 Then Return New Matrix
                If p <> c Then
                    For k As Integer = 0 To 7
                        Dim t As Double = a(c, k) : a(c, k) = a(p, k) : a(p, k) = t
                    Next
                End If
                Dim d As Double = a(c, c)
                For k As Integer = 0 To 7
                    a(c, k) /= d
                Next
                For r As Integer = 0 To 3
                    If r <> c AndAlso a(r, c) <> 0.0 Then
                        Dim f As Double = a(r, c)
                        For k As Integer = 0 To 7
                            a(r, k) -= f * a(c, k)
                        Next
                    End If
                Next
            Next
            Dim inv(3, 3) As Double
            For r As Integer = 0 To 3
                For c As Integer = 0 To 3
                    inv(r, c) = a(r, c + 4)
                Next
            Next
            Return DaCelle(inv)
        End Function

        Public Shared Function Translation(ByVal x As Single, ByVal y As Single, ByVal z As Single) As Matrix
            Dim m As Matrix = Identity
            m.M41 = x : m.M42 = y : m.M43 = z
            Return m
        End Function

        Public Shared Function Translation(ByVal v As Vector3) As Matrix
            Return Translation(v.X, v.Y, v.Z)
        End Function

        Public Shared Function Scaling(ByVal x As Single, ByVal y As Single, ByVal z As Single) As Matrix
            Dim m As Matrix = Identity
            m.M11 = x : m.M22 = y : m.M33 = z
            Return m
        End Function

        ''' <summary>Rotation by angle radians about a unit axis, the same sense as RotationX/Y/Z.</summary>
        Public Shared Function RotationAxis(ByVal axisRotation As Vector3, ByVal angle As Single) As Matrix
            Dim n As Vector3 = Vector3.Normalize(axisRotation)
            Dim c As Double = Math.Cos(angle), s As Double = Math.Sin(angle), t As Double = 1.0 - c
            Dim a(3, 3) As Double
            a(0, 0) = t * n.X * n.X + c : a(0, 1) = t * n.X * n.Y + s * n.Z : a(0, 2) = t * n.X * n.Z - s * n.Y
            a(1, 0) = t * n.X * n.Y - s * n.Z : a(1, 1) = t * n.Y * n.Y + c : a(1, 2) = t * n.Y * n.Z + s * n.X
            a(2, 0) = t * n.X * n.Z + s * n.Y : a(2, 1) = t * n.Y * n.Z - s * n.X : a(2, 2) = t * n.Z * n.Z + c
            a(3, 3) = 1.0
            Return DaCelle(a)
        End Function

        Public Shared Function RotationX(ByVal angle As Single) As Matrix
            Return RotationAxis(New Vector3(1.0F, 0.0F, 0.0F), angle)
        End Function

        Public Shared Function RotationY(ByVal angle As Single) As Matrix
            Return RotationAxis(New Vector3(0.0F, 1.0F, 0.0F), angle)
        End Function

        Public Shared Function RotationZ(ByVal angle As Single) As Matrix
            Return RotationAxis(New Vector3(0.0F, 0.0F, 1.0F), angle)
        End Function

        ''' <summary>Roll about Z first, then pitch about X, then yaw about Y.</summary>
        Public Shared Function RotationYawPitchRoll(ByVal yaw As Single, ByVal pitch As Single, ByVal roll As Single) As Matrix
            Return RotationZ(roll) * RotationX(pitch) * RotationY(yaw)
        End Function

        ''' <summary>Left-handed view matrix: the eye looks along +Z towards at.</summary>
        Public Shared Function LookAtLH(ByVal cameraPosition As Vector3, ByVal cameraTarget As Vector3, ByVal cameraUpVector As Vector3) As Matrix
            Dim zA As Vector3 = Vector3.Normalize(cameraTarget - cameraPosition)
            Dim xA As Vector3 = Vector3.Normalize(Vector3.Cross(cameraUpVector, zA))
            Dim yA As Vector3 = Vector3.Cross(zA, xA)
            Dim m As Matrix = Identity
            m.M11 = xA.X : m.M12 = yA.X : m.M13 = zA.X
            m.M21 = xA.Y : m.M22 = yA.Y : m.M23 = zA.Y
            m.M31 = xA.Z : m.M32 = yA.Z : m.M33 = zA.Z
            m.M41 = -Vector3.Dot(xA, cameraPosition)
            m.M42 = -Vector3.Dot(yA, cameraPosition)
            m.M43 = -Vector3.Dot(zA, cameraPosition)
            Return m
        End Function

        ''' <summary>Left-handed perspective projection: depth zNear..zFar maps to 0..1, w = view z.</summary>
        Public Shared Function PerspectiveFovLH(ByVal fieldOfViewY As Single, ByVal aspectRatio As Single, ByVal znearPlane As Single, ByVal zfarPlane As Single) As Matrix
            Dim ys As Double = 1.0 / Math.Tan(fieldOfViewY / 2.0)
            Dim m As New Matrix
            m.M11 = CSng(ys / aspectRatio)
            m.M22 = CSng(ys)
            m.M33 = zfarPlane / (zfarPlane - znearPlane)
            m.M34 = 1.0F
            m.M43 = -znearPlane * zfarPlane / (zfarPlane - znearPlane)
            Return m
        End Function

        ''' <summary>Left-handed orthographic projection of a width x height view volume.</summary>
        Public Shared Function OrthoLH(ByVal width As Single, ByVal height As Single, ByVal znearPlane As Single, ByVal zfarPlane As Single) As Matrix
            Dim m As Matrix = Identity
            m.M11 = 2.0F / width
            m.M22 = 2.0F / height
            m.M33 = 1.0F / (zfarPlane - znearPlane)
            m.M43 = znearPlane / (znearPlane - zfarPlane)
            Return m
        End Function

        Public Shared Operator *(ByVal left As Matrix, ByVal right As Matrix) As Matrix
            Return Multiply(left, right)
        End Operator

        Public Shared Operator =(ByVal left As Matrix, ByVal right As Matrix) As Boolean
            For i As Integer = 0 To 15
                If left.Cella(i \ 4, i Mod 4) <> right.Cella(i \ 4, i Mod 4) Then Return False
            Next
            Return True
        End Operator

        Public Shared Operator <>(ByVal left As Matrix, ByVal right As Matrix) As Boolean
            Return Not (left = right)
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is Matrix) Then Return False
            Return Me = DirectCast(obj, Matrix)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Dim h As Integer = 0
            For i As Integer = 0 To 15
                h = ((h << 5) Or ((h >> 27) And 31)) Xor Cella(i \ 4, i Mod 4).GetHashCode()
            Next
            Return h
        End Function
    End Structure

End Namespace
