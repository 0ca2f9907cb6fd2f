' Stand-in for Managed DirectX (device states of Microsoft.DirectX.Direct3D), an outside library
' that is not to be had here. Holders of the values that the 3-D viewer sets on the device.
Option Strict On

Namespace Microsoft.DirectX.Direct3D

    Public NotInheritable Class Transforms
        Private m_w As Matrix = Matrix.Identity
        Private m_v As Matrix = Matrix.Identity
        Private m_p As Matrix = Matrix.Identity

        Friend Sub New()
        End Sub

        Public Property World() As Matrix
            Get
                Return m_w
            End Get
            Set(ByVal value As Matrix)
                m_w = value
            End Set
        End Property

        Public Property View() As Matrix
            Get
                Return m_v
            End Get
            Set(ByVal value As Matrix)
                m_v = value
            End Set
        End Property

        Public Property Projection() As Matrix
            Get
                Return m_p
            End Get
            Set(ByVal value As Matrix)
                m_p = value
            End Set
        End Property
    End Class

    Public NotInheritable Class RenderStates
        Friend Sub New()
        End Sub

        ''' <summary>
        ''' Properties without an initializer start at the zero value of their type, whereas a real
        ''' device starts the diffuse source at Color1, the specular source at Color2, the source
        ''' blend at One and the destination blend at Zero.
        ''' </summary>
        Public Property CullMode() As Cull = Cull.CounterClockwise
        Public Property Lighting() As Boolean = True
        Public Property DiffuseMaterialSource() As ColorSource
        Public Property SpecularEnable() As Boolean
        Public Property SpecularMaterialSource() As ColorSource
        Public Property FillMode() As FillMode = FillMode.Solid
        Public Property DepthBias() As Single
        Public Property AlphaBlendEnable() As Boolean
        Public Property SourceBlend() As Blend
        Public Property DestinationBlend() As Blend
        Public Property Ambient() As Drawing.Color = Drawing.Color.Black
    End Class

    Public NotInheritable Class Sampler
        Friend Sub New()
        End Sub

        Public Property MinFilter() As TextureFilter
        Public Property MagFilter() As TextureFilter
    End Class

    ''' <summary>
    ''' Any index gets a new Sampler on first access, without the real device's limit on sampler
    ''' stages, and its filters start at their enum's zero value rather than at Point.
    ''' </summary>
    Public NotInheritable Class SamplerStateCollection
        Private ReadOnly m_s As New Dictionary(Of Integer, Sampler)

        Friend Sub New()
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As Sampler
            Get
                If Not m_s.ContainsKey(index) Then m_s(index) = New Sampler
                Return m_s(index)
            End Get
        End Property
    End Class

    Public NotInheritable Class Light
        Friend Sub New()
        End Sub

        Public Property Type() As LightType = LightType.Directional
        Public Property Diffuse() As Drawing.Color
        Public Property Specular() As Drawing.Color
        Public Property Position() As Vector3
        Public Property Direction() As Vector3
        Public Property Attenuation0() As Single
        Public Property Attenuation1() As Single
        Public Property Attenuation2() As Single
        Public Property Range() As Single
        Public Property InnerConeAngle() As Single
        Public Property OuterConeAngle() As Single
        Public Property Enabled() As Boolean
    End Class

    Public NotInheritable Class LightsCollection
        Private ReadOnly m_l() As Light

        Friend Sub New(ByVal numero As Integer)
            ReDim m_l(numero - 1)
            For i As Integer = 0 To numero - 1
                m_l(i) = New Light
            Next
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_l.Length
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Light
            Get
                Return m_l(index)
            End Get
        End Property
    End Class

    <Serializable()> Public Structure Material
        Public Ambient As Drawing.Color
        Public Diffuse As Drawing.Color
        Public Specular As Drawing.Color
        Public SpecularSharpness As Single
    End Structure

    Public Structure ExtendedMaterial
        Public Material3D As Material
        Public TextureFilename As String
    End Structure

    <Serializable()> Public Structure Viewport
        Public X As Integer
        Public Y As Integer
        Public Width As Integer
        Public Height As Integer
        Public MinZ As Single
        Public MaxZ As Single
    End Structure

    Public NotInheritable Class PresentParameters
        Public Property Windowed() As Boolean
        Public Property BackBufferFormat() As Format
        Public Property SwapEffect() As SwapEffect
        Public Property AutoDepthStencilFormat() As DepthFormat
        Public Property EnableAutoDepthStencil() As Boolean
    End Class

End Namespace
