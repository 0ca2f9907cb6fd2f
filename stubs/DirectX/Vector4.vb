' Stand-in for Managed DirectX (Microsoft.DirectX.Vector4), an outside library that is not to be
' had here. Only the members that the 3-D viewer calls.
Option Strict On

Namespace Microsoft.DirectX

    ''' <summary>Four-component vector (screen-space vertices carry x, y, z and rhw).</summary>
    <Serializable()> _
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential)> _
    Public Structure Vector4
        Public X As Single
        Public Y As Single
        Public Z As Single
        Public W As Single

        Public Sub New(ByVal valueX As Single, ByVal valueY As Single, ByVal valueZ As Single, ByVal valueW As Single)
            X = valueX
            Y = valueY
            Z = valueZ
            W = valueW
        End Sub
    End Structure

End Namespace
