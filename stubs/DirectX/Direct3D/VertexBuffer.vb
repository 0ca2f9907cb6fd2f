' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D.VertexBuffer), an outside library that is
' not to be had here. Keeps the vertex bytes (BufferDati).
Option Strict On

Imports System.Runtime.InteropServices

Namespace Microsoft.DirectX.Direct3D

    Public NotInheritable Class VertexBuffer
        Inherits BufferDati

        Public Sub New(ByVal typeVertexType As Type, ByVal numVerts As Integer, ByVal device As Device, _
                       ByVal usage As Usage, ByVal vertexFormat As VertexFormats, ByVal pool As Pool)
            MyBase.New(New Byte(numVerts * Marshal.SizeOf(typeVertexType) - 1) {})
        End Sub

        ''' <summary>A view over bytes kept by a mesh; disposing the view leaves the mesh alone.</summary>
        Friend Sub New(ByVal dati() As Byte)
            MyBase.New(dati)
        End Sub
    End Class

End Namespace
