' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D.Manager and capabilities), an outside
' library that is not to be had here. One adapter, the stand-in device, whose capabilities say what
' this stand-in keeps: transform, lighting and filter states with eight lights.
Option Strict On

Namespace Microsoft.DirectX.Direct3D

    Public NotInheritable Class Manager
        Friend Const NumeroLuci As Integer = 8
        Private Shared ReadOnly m_ada As New AdapterListCollection

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property Adapters() As AdapterListCollection
            Get
                Return m_ada
            End Get
        End Property

        ''' <summary>
        ''' The adapter and deviceType arguments are ignored and the same fixed capabilities always
        ''' come back, whereas Managed DirectX asks the driver; only these four members of Caps are
        ''' filled.
        ''' </summary>
        Public Shared Function GetDeviceCaps(ByVal adapter As Integer, ByVal deviceType As DeviceType) As Caps
            Dim c As Caps
            c.DeviceCaps = New DeviceCaps(True, False)
            c.TextureFilterCaps = New FilterCaps(False, True, False, True)
            c.VertexProcessingCaps = New VertexProcessingCaps(True, True)
            c.MaxActiveLights = NumeroLuci
            Return c
        End Function
    End Class

    Public NotInheritable Class AdapterListCollection
        Implements IEnumerable(Of AdapterInformation)

        Private ReadOnly m_l As New List(Of AdapterInformation)

        Friend Sub New()
            ' Adapter 0 is the whole list here, while Managed DirectX lists every display adapter
            ' in the system.
            m_l.Add(New AdapterInformation(0))
        End Sub

        Public ReadOnly Property [Default]() As AdapterInformation
            Get
                Return m_l(0)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of AdapterInformation) Implements IEnumerable(Of AdapterInformation).GetEnumerator
            Return m_l.GetEnumerator()
        End Function

        Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
            Return m_l.GetEnumerator()
        End Function
    End Class

    Public NotInheritable Class AdapterInformation
        Private ReadOnly m_n As Integer

        Friend Sub New(ByVal n As Integer)
            m_n = n
        End Sub

        Public ReadOnly Property Adapter() As Integer
            Get
                Return m_n
            End Get
        End Property

        Public ReadOnly Property Information() As AdapterDetails
            Get
                ' These are fixed strings and a fixed version, where Managed DirectX reports the
                ' installed adapter's description, driver name and driver version.
                Return New AdapterDetails("Stand-in adapter (no Direct3D)", "stand-in", New Version(1, 0))
            End Get
        End Property

        ''' <summary>The primary screen's size, 32-bit colour.</summary>
        Public ReadOnly Property CurrentDisplayMode() As DisplayMode
            Get
                ' This is always the primary screen with a fixed format, whichever adapter this
                ' is, and the structure has no refresh rate, unlike the Managed DirectX one.
                Dim r As Drawing.Rectangle = Windows.Forms.Screen.PrimaryScreen.Bounds
                Return New DisplayMode(r.Width, r.Height, Format.X8R8G8B8)
            End Get
        End Property

        Public ReadOnly Property SupportedDisplayModes() As DisplayMode()
            Get
                ' Only the current mode is offered, while Managed DirectX enumerates the modes
                ' that the adapter supports.
                Return New DisplayMode() {CurrentDisplayMode}
            End Get
        End Property
    End Class

    Public NotInheritable Class AdapterDetails
        Private ReadOnly m_des As String, m_drv As String, m_ver As Version

        Friend Sub New(ByVal des As String, ByVal drv As String, ByVal ver As Version)
            m_des = des
            m_drv = drv
            m_ver = ver
        End Sub

        Public ReadOnly Property Description() As String
            Get
                Return m_des
            End Get
        End Property

        Public ReadOnly Property DriverName() As String
            Get
                Return m_drv
            End Get
        End Property

        Public ReadOnly Property DriverVersion() As Version
            Get
                Return m_ver
            End Get
        End Property
    End Class

    Public Structure DisplayMode
        Public Width As Integer
        Public Height As Integer
        Public Format As Format

        Friend Sub New(ByVal w As Integer, ByVal h As Integer, ByVal f As Format)
            Width = w
            Height = h
            Format = f
        End Sub
    End Structure

    Public Structure DeviceCaps
        Private ReadOnly m_htl As Boolean, m_pure As Boolean

        Friend Sub New(ByVal htl As Boolean, ByVal pure As Boolean)
            m_htl = htl
            m_pure = pure
        End Sub

        Public ReadOnly Property SupportsHardwareTransformAndLight() As Boolean
            Get
                Return m_htl
            End Get
        End Property

        Public ReadOnly Property SupportsPureDevice() As Boolean
            Get
                Return m_pure
            End Get
        End Property
    End Structure

    Public Structure FilterCaps
        Private ReadOnly m_mina As Boolean, m_minl As Boolean, m_maga As Boolean, m_magl As Boolean

        Friend Sub New(ByVal mina As Boolean, ByVal minl As Boolean, ByVal maga As Boolean, ByVal magl As Boolean)
            m_mina = mina
            m_minl = minl
            m_maga = maga
            m_magl = magl
        End Sub

        Public ReadOnly Property SupportsMinifyAnisotropic() As Boolean
            Get
                Return m_mina
            End Get
        End Property

        Public ReadOnly Property SupportsMinifyLinear() As Boolean
            Get
                Return m_minl
            End Get
        End Property

        Public ReadOnly Property SupportsMagnifyAnisotropic() As Boolean
            Get
                Return m_maga
            End Get
        End Property

        Public ReadOnly Property SupportsMagnifyLinear() As Boolean
            Get
                Return m_magl
            End Get
        End Property
    End Structure

    Public Structure VertexProcessingCaps
        Private ReadOnly m_dir As Boolean, m_pos As Boolean

        Friend Sub New(ByVal dir As Boolean, ByVal pos As Boolean)
            m_dir = dir
            m_pos = pos
        End Sub

        Public ReadOnly Property SupportsDirectionalLights() As Boolean
            Get
                Return m_dir
            End Get
        End Property

        Public ReadOnly Property SupportsPositionalLights() As Boolean
            Get
                Return m_pos
            End Get
        End Property
    End Structure

    Public Structure Caps
        Public DeviceCaps As DeviceCaps
        Public TextureFilterCaps As FilterCaps
        Public VertexProcessingCaps As VertexProcessingCaps
        Public MaxActiveLights As Integer

        Public Overrides Function ToString() As String
            Return String.Format("SupportsHardwareTransformAndLight: {0}" & vbLf & "SupportsPureDevice: {1}" & vbLf & _
                                 "SupportsMinifyLinear: {2}" & vbLf & "SupportsMagnifyLinear: {3}" & vbLf & _
                                 "SupportsDirectionalLights: {4}" & vbLf & "SupportsPositionalLights: {5}" & vbLf & _
                                 "MaxActiveLights: {6}", _
                                 DeviceCaps.SupportsHardwareTransformAndLight, DeviceCaps.SupportsPureDevice, _
                                 TextureFilterCaps.SupportsMinifyLinear, TextureFilterCaps.SupportsMagnifyLinear, _
                                 VertexProcessingCaps.SupportsDirectionalLights, VertexProcessingCaps.SupportsPositionalLights, _
                                 MaxActiveLights)
        End Function
    End Structure

End Namespace
