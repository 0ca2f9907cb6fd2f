' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D.CustomVertex), an outside library that is
' not to be had here. The vertex layouts that the 3-D viewer uses; each keeps its components in the
' order of its Format flags, the position first.
Option Strict On

Imports System.Runtime.InteropServices

Namespace Microsoft.DirectX.Direct3D

    ''' <summary>
    ''' None of these structures declares a constructor, unlike the library's, which take the
    ''' components (position, then normal, colour or texture coordinates); here they are built by
    ''' assigning the fields or the properties.
    ''' </summary>
    Public NotInheritable Class CustomVertex

        Private Sub New()
        End Sub

        ''' <summary>
        ''' PositionOnly has no Position property in this stub, though the library's structure has
        ''' one, so only X, Y and Z can be set.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential)> Public Structure PositionOnly
            Public X As Single
            Public Y As Single
            Public Z As Single
            Public Const Format As VertexFormats = VertexFormats.Position
        End Structure

        <StructLayout(LayoutKind.Sequential)> Public Structure PositionNormal
            Public X As Single
            Public Y As Single
            Public Z As Single
            Public Nx As Single
            Public Ny As Single
            Public Nz As Single
            Public Const Format As VertexFormats = VertexFormats.Position Or VertexFormats.Normal

            Public Property Position() As Vector3
                Get
                    Return New Vector3(X, Y, Z)
                End Get
                Set(ByVal value As Vector3)
                    X = value.X : Y = value.Y : Z = value.Z
                End Set
            End Property

            Public Property Normal() As Vector3
                Get
                    Return New Vector3(Nx, Ny, Nz)
                End Get
                Set(ByVal value As Vector3)
                    Nx = value.X : Ny = value.Y : Nz = value.Z
                End Set
            End Property
        End Structure

        <StructLayout(LayoutKind.Sequential)> Public Structure PositionColored
            Public X As Single
            Public Y As Single
            Public Z As Single
            Public Color As Integer
            Public Const Format As VertexFormats = VertexFormats.Position Or VertexFormats.Diffuse

            Public Property Position() As Vector3
                Get
                    Return New Vector3(X, Y, Z)
                End Get
                Set(ByVal value As Vector3)
                    X = value.X : Y = value.Y : Z = value.Z
                End Set
            End Property
        End Structure

        <StructLayout(LayoutKind.Sequential)> Public Structure PositionNormalColored
            Public X As Single
            Public Y As Single
            Public Z As Single
            Public Nx As Single
            Public Ny As Single
            Public Nz As Single
            Public Color As Integer
            Public Const Format As VertexFormats = VertexFormats.Position Or VertexFormats.Normal Or VertexFormats.Diffuse

            Public Property Position() As Vector3
                Get
                    Return New Vector3(X, Y, Z)
                End Get
                Set(ByVal value As Vector3)
                    X = value.X : Y = value.Y : Z = value.Z
                End Set
            End Property

            Public Property Normal() As Vector3
                Get
                    Return New Vector3(Nx, Ny, Nz)
                End Get
                Set(ByVal value As Vector3)
                    Nx = value.X : Ny = value.Y : Nz = value.Z
                End Set
            End Property
        End Structure

        <StructLayout(LayoutKind.Sequential)> Public Structure PositionTextured
            Public X As Single
            Public Y As Single
            Public Z As Single
            Public Tu As Single
            Public Tv As Single
            Public Const Format As VertexFormats = VertexFormats.Position Or VertexFormats.Texture1

            Public Property Position() As Vector3
                Get
                    Return New Vector3(X, Y, Z)
                End Get
                Set(ByVal value As Vector3)
                    X = value.X : Y = value.Y : Z = value.Z
                End Set
            End Property
        End Structure

        ''' <summary>Screen-space vertex: x, y in pixels, z depth and rhw, then the colour.</summary>
        <StructLayout(LayoutKind.Sequential)> Public Structure TransformedColored
            Public X As Single
            Public Y As Single
            Public Z As Single
            Public Rhw As Single
            Public Color As Integer
            Public Const Format As VertexFormats = VertexFormats.Transformed Or VertexFormats.Diffuse

            Public Property Position() As Vector4
                Get
                    Return New Vector4(X, Y, Z, Rhw)
                End Get
                Set(ByVal value As Vector4)
                    X = value.X : Y = value.Y : Z = value.Z : Rhw = value.W
                End Set
            End Property
        End Structure

    End Class

End Namespace
