' Stand-in for Managed DirectX (Microsoft.DirectX.Vector3), an outside library that is not to be
' had here. Only the members that the 3-D viewer calls; the math computes for real.
Option Strict On

Namespace Microsoft.DirectX

    ''' <summary>Three-component vector of Singles (12 bytes, the position of every vertex).</summary>
    <Serializable()> _
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Structure Vector3
        ''' <summary>
        ''' The Managed DirectX Vector3 also has static members such as Add, Subtract, Scale, Lerp,
        ''' Maximize and Minimize. This stub declares none of them, so code calling them against the
        ''' real class will not compile here.
        ''' </summary>
        Public X As Single
        Public Y As Single
        Public Z As Single

        Public Sub New(ByVal valueX As Single, ByVal valueY As Single, ByVal valueZ As Single)
            X = valueX
            Y = valueY
            Z = valueZ
        End Sub

        Public Shared ReadOnly Property Empty() As Vector3
            Get
                Return New Vector3(0.0F, 0.0F, 0.0F)
            End Get
        End Property

        Public Function Length() As Single
            Return CSng(Math.Sqrt(CDbl(X) * X + CDbl(Y) * Y + CDbl(Z) * Z))
        End Function

        ''' <summary>Scales this vector to unit length; a zero vector stays zero.</summary>
        Public Sub Normalize()
            Dim r As Vector3 = Normalize(Me)
            X = r.X : Y = r.Y : Z = r.Z
        End Sub

        Public Shared Function Normalize(ByVal source As Vector3) As Vector3
            Dim l As Single = source.Length()
            If l = 0.0F Then Return source
            Return New Vector3(source.X / l, source.Y / l, source.Z / l)
        End Function

        Public Shared Function Dot(ByVal left As Vector3, ByVal right As Vector3) As Single
            Return left.X * right.X + left.Y * right.Y + left.Z * right.Z
        End Function

        Public Shared Function Cross(ByVal left As Vector3, ByVal right As Vector3) As Vector3
            Return New Vector3(left.Y * right.Z - left.Z * right.Y, _
                               left.Z * right.X - left.X * right.Z, _
                               left.X * right.Y - left.Y * right.X)
        End Function

        ''' <summary>Row vector (x, y, z, 1) times the matrix, divided by the resulting w.</summary>
        Public Sub TransformCoordinate(ByVal sourceMatrix As Matrix)
            Dim r As Vector3 = TransformCoordinate(Me, sourceMatrix)
            X = r.X : Y = r.Y : Z = r.Z
        End Sub

        Public Shared Function TransformCoordinate(ByVal source As Vector3, ByVal sourceMatrix As Matrix) As Vector3
            Dim m As Matrix = sourceMatrix
            Dim x As Single = source.X * m.M11 + source.Y * m.M21 + source.Z * m.M31 + m.M41
            Dim y As Single = source.X * m.M12 + source.Y * m.M22 + source.Z * m.M32 + m.M42
            Dim z As Single = source.X * m.M13 + source.Y * m.M23 + source.Z * m.M33 + m.M43
            Dim w As Single = source.X * m.M14 + source.Y * m.M24 + source.Z * m.M34 + m.M44
            If w <> 0.0F AndAlso w <> 1.0F Then
                x /= w
                y /= w
                z /= w
            End If
            Return New Vector3(x, y, z)
        End Function

        ''' <summary>Row vector (x, y, z, 0) times the matrix: rotation and scale, no translation.</summary>
        Public Sub TransformNormal(ByVal sourceMatrix As Matrix)
            Dim r As Vector3 = TransformNormal(Me, sourceMatrix)
            X = r.X : Y = r.Y : Z = r.Z
        End Sub

        Public Shared Function TransformNormal(ByVal source As Vector3, ByVal sourceMatrix As Matrix) As Vector3
            Dim m As Matrix = sourceMatrix
            Return New Vector3(source.X * m.M11 + source.Y * m.M21 + source.Z * m.M31, _
                               source.X * m.M12 + source.Y * m.M22 + source.Z * m.M32, _
                               source.X * m.M13 + source.Y * m.M23 + source.Z * m.M33)
        End Function

        Public Shared Operator +(ByVal left As Vector3, ByVal right As Vector3) As Vector3
            Return New Vector3(left.X + right.X, left.Y + right.Y, left.Z + right.Z)
        End Operator

        Public Shared Operator -(ByVal left As Vector3, ByVal right As Vector3) As Vector3
            Return New Vector3(left.X - right.X, left.Y - right.Y, left.Z - right.Z)
        End Operator

        Public Shared Operator -(ByVal vec As Vector3) As Vector3
            Return New Vector3(-vec.X, -vec.Y, -vec.Z)
        End Operator

        Public Shared Operator *(ByVal left As Vector3, ByVal right As Single) As Vector3
            Return New Vector3(left.X * right, left.Y * right, left.Z * right)
        End Operator

        Public Shared Operator =(ByVal left As Vector3, ByVal right As Vector3) As Boolean
            Return left.X = right.X AndAlso left.Y = right.Y AndAlso left.Z = right.Z
        End Operator

        Public Shared Operator <>(ByVal left As Vector3, ByVal right As Vector3) As Boolean
            Return Not (left = right)
        End Operator

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not (TypeOf obj Is Vector3) Then Return False
            Return Me = DirectCast(obj, Vector3)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return X.GetHashCode() Xor (Y.GetHashCode() << 7) Xor (Z.GetHashCode() << 14)
        End Function

    End Structure

End Namespace
