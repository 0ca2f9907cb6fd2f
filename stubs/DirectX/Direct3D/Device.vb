' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D.Device), an outside library that is not
' to be had here. The device keeps the states, transforms, lights, streams and the back buffer that
' the 3-D viewer sets, and draws nothing: Clear fills the render target with the colour, the draw
' calls and Present leave every pixel as it is.
Option Strict On

Imports System.Windows.Forms

Namespace Microsoft.DirectX.Direct3D

    Public NotInheritable Class Device
        Implements IDisposable

        Private ReadOnly m_win As Control
        Private m_pp As PresentParameters
        Private m_disp As Boolean
        Private ReadOnly m_tr As New Transforms
        Private ReadOnly m_rs As New RenderStates
        Private ReadOnly m_ss As New SamplerStateCollection
        Private ReadOnly m_li As New LightsCollection(Manager.NumeroLuci)
        Private ReadOnly m_tex(7) As Texture
        Private m_mat As Material
        Private m_vf As VertexFormats
        Private m_vb As VertexBuffer
        Private m_ib As IndexBuffer
        Private m_vp As Viewport
        Private m_bb As Surface
        Private m_rt As Surface

        Public Sub New(ByVal adapter As Integer, ByVal deviceType As DeviceType, ByVal renderWindow As Control, _
                       ByVal behaviorFlags As CreateFlags, ByVal ParamArray presentationParameters() As PresentParameters)
            m_win = renderWindow
            Reset(presentationParameters)
        End Sub

        ''' <summary>Sizes the back buffer to the window's client area (at least 1 x 1 pixel).</summary>
        Public Sub Reset(ByVal ParamArray presentationParameters() As PresentParameters)
            VerificaAttivo()
            m_pp = presentationParameters(0)
            Dim w As Integer = 1, h As Integer = 1
            If m_win IsNot Nothing Then
                w = Math.Max(1, m_win.ClientSize.Width)
                h = Math.Max(1, m_win.ClientSize.Height)
            End If
            If m_bb IsNot Nothing Then m_bb.Dispose()
            m_bb = New Surface(Me, w, h)
            m_rt = m_bb
            Dim vp As Viewport
            vp.Width = w
            vp.Height = h
            vp.MaxZ = 1.0F
            m_vp = vp
        End Sub

        Public ReadOnly Property Disposed() As Boolean
            Get
                Return m_disp
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_bb IsNot Nothing Then m_bb.Dispose()
            m_disp = True
        End Sub

        Private Sub VerificaAttivo()
            If m_disp Then Throw New ObjectDisposedException("Device")
        End Sub

        Public ReadOnly Property Transform() As Transforms
            Get
                Return m_tr
            End Get
        End Property

        Public ReadOnly Property RenderState() As RenderStates
            Get
                Return m_rs
            End Get
        End Property

        Public ReadOnly Property SamplerState() As SamplerStateCollection
            Get
                Return m_ss
            End Get
        End Property

        Public ReadOnly Property Lights() As LightsCollection
            Get
                Return m_li
            End Get
        End Property

        Public ReadOnly Property DeviceCaps() As Caps
            Get
                Return Manager.GetDeviceCaps(0, DeviceType.Hardware)
            End Get
        End Property

        Public Property Material() As Material
            Get
                Return m_mat
            End Get
            Set(ByVal value As Material)
                m_mat = value
            End Set
        End Property

        Public Sub SetTexture(ByVal stage As Integer, ByVal texture As Texture)
            m_tex(stage) = texture
        End Sub

        Public Property VertexFormat() As VertexFormats
            Get
                Return m_vf
            End Get
            Set(ByVal value As VertexFormats)
                m_vf = value
            End Set
        End Property

        ''' <summary>
        ''' streamNumber and offsetInBytes are ignored: a single buffer is kept for all streams,
        ''' where the library binds each stream and offset separately.
        ''' </summary>
        Public Sub SetStreamSource(ByVal streamNumber As Integer, ByVal streamData As VertexBuffer, ByVal offsetInBytes As Integer)
            m_vb = streamData
        End Sub

        Public Property Indices() As IndexBuffer
            Get
                Return m_ib
            End Get
            Set(ByVal value As IndexBuffer)
                m_ib = value
            End Set
        End Property

        Public Property Viewport() As Viewport
            Get
                Return m_vp
            End Get
            Set(ByVal value As Viewport)
                m_vp = value
            End Set
        End Property

        ''' <summary>
        ''' Only disposal is checked, so a nested or unmatched BeginScene or EndScene does not throw
        ''' as it does on a real device.
        ''' </summary>
        Public Sub BeginScene()
            VerificaAttivo()
        End Sub

        Public Sub EndScene()
            VerificaAttivo()
        End Sub

        Public Sub Present()
            VerificaAttivo()
        End Sub

        ''' <summary>Fills the current render target with the colour when Target is asked for.</summary>
        Public Sub Clear(ByVal flags As ClearFlags, ByVal color As Drawing.Color, ByVal zdepth As Single, ByVal stencil As Integer)
            ' zdepth and stencil are ignored, since the stub keeps no depth or stencil buffer.
            VerificaAttivo()
            If (flags And ClearFlags.Target) = ClearFlags.Target Then m_rt.Riempi(color)
        End Sub

        Public Sub DrawIndexedPrimitives(ByVal primitiveType As PrimitiveType, ByVal baseVertex As Integer, ByVal minVertexIndex As Integer, _
                                         ByVal numVertices As Integer, ByVal startIndex As Integer, ByVal primCount As Integer)
            VerificaAttivo()
        End Sub

        Public Sub DrawUserPrimitives(ByVal primitiveType As PrimitiveType, ByVal primitiveCount As Integer, ByVal vertexStreamZeroData As Object)
            VerificaAttivo()
        End Sub

        Public Sub DrawIndexedUserPrimitives(ByVal primitiveType As PrimitiveType, ByVal minVertexIndex As Integer, ByVal numVertexIndices As Integer, _
                                             ByVal primCount As Integer, ByVal indexData As Object, ByVal indexData16Bit As Boolean, _
                                             ByVal vertexStreamZeroData As Object)
            VerificaAttivo()
        End Sub

        ''' <summary>A copy of the back buffer as it stands.</summary>
        Public Function GetBackBuffer(ByVal swapChain As Integer, ByVal backBuffer As Integer, ByVal type As BackBufferType) As Surface
            VerificaAttivo()
            Return New Surface(Me, m_bb.Immagine)
        End Function

        ''' <summary>Render target used by Clear: the back buffer, or a RenderToSurface target.</summary>
        Friend Property Bersaglio() As Surface
            Get
                Return m_rt
            End Get
            Set(ByVal value As Surface)
                If value Is Nothing Then m_rt = m_bb Else m_rt = value
            End Set
        End Property
    End Class

End Namespace
