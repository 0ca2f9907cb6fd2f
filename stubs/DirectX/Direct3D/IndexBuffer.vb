' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D.IndexBuffer), an outside library that is
' not to be had here. Keeps the index bytes (BufferDati).
Option Strict On

Imports System.Runtime.InteropServices

Namespace Microsoft.DirectX.Direct3D

    Public NotInheritable Class IndexBuffer
        Inherits BufferDati

        Public Sub New(ByVal typeIndexType As Type, ByVal numberIndices As Integer, ByVal device As Device, _
                       ByVal usage As Usage, ByVal pool As Pool)
            MyBase.New(New Byte(numberIndices * Marshal.SizeOf(typeIndexType) - 1) {})
        End Sub

        ''' <summary>A view over indices kept by a mesh; disposing the view leaves the mesh alone.</summary>
        Friend Sub New(ByVal dati() As Byte)
            MyBase.New(dati)
        End Sub
    End Class

End Namespace
