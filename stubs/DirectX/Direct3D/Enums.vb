' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D enumerations), an outside library that is
' not to be had here. Only the members that the 3-D viewer uses.
Option Strict On

Namespace Microsoft.DirectX.Direct3D

    ''' <summary>Vertex layout flags; the components follow in this order inside a vertex.</summary>
    <Flags()> Public Enum VertexFormats
        None = 0
        Position = 2
        Transformed = 4
        Normal = 16
        Diffuse = 64
        Texture1 = 256
    End Enum

    <Flags()> Public Enum LockFlags
        None = 0
        [ReadOnly] = 16
        NoOverwrite = 4096
        Discard = 8192
    End Enum

    <Flags()> Public Enum Usage
        None = 0
        RenderTarget = 1
        [WriteOnly] = 8
        Dynamic = 512
        AutoGenerateMipMap = 1024
    End Enum

    Public Enum Pool
        [Default] = 0
        Managed = 1
    End Enum

    Public Enum PrimitiveType
        LineList = 2
        LineStrip = 3
        TriangleList = 4
        TriangleStrip = 5
    End Enum

    Public Enum Blend
        SourceAlpha = 5
        InvSourceAlpha = 6
    End Enum

    Public Enum Cull
        None = 1
        CounterClockwise = 3
    End Enum

    Public Enum FillMode
        WireFrame = 2
        Solid = 3
    End Enum

    Public Enum ColorSource
        Material = 0
    End Enum

    Public Enum Format
        Unknown = 0
        A8R8G8B8 = 21
        X8R8G8B8 = 22
    End Enum

    Public Enum DepthFormat
        D16 = 80
    End Enum

    <Flags()> Public Enum MeshFlags
        OptimizeVertexCache = 4
        Managed = 544
    End Enum

    <Flags()> Public Enum ClearFlags
        Target = 1
        ZBuffer = 2
    End Enum

    Public Enum BackBufferType
        Mono = 0
    End Enum

    Public Enum Filter
        None = 1
        Linear = 3
    End Enum

    Public Enum TextureFilter
        Linear = 2
        Anisotropic = 3
    End Enum

    Public Enum ImageFileFormat
        Bmp = 0
        Jpg = 1
    End Enum

    Public Enum LightType
        Point = 1
        Spot = 2
        Directional = 3
    End Enum

    Public Enum DeviceType
        Hardware = 1
    End Enum

    <Flags()> Public Enum CreateFlags
        FpuPreserve = 2
        PureDevice = 16
        SoftwareVertexProcessing = 32
        HardwareVertexProcessing = 64
    End Enum

    Public Enum SwapEffect
        Discard = 1
    End Enum

End Namespace
