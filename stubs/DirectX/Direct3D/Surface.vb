' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D.Surface, SurfaceLoader, RenderToSurface),
' an outside library that is not to be had here. A surface keeps its pixels in a bitmap; nothing is
' rendered into it, Clear fills it and the loader saves it.
Option Strict On

Imports System.Drawing
Imports System.Drawing.Imaging

Namespace Microsoft.DirectX.Direct3D

    Public NotInheritable Class Surface
        Implements IDisposable

        Private ReadOnly m_dev As Device
        Private m_bmp As Bitmap

        Friend Sub New(ByVal dev As Device, ByVal w As Integer, ByVal h As Integer)
            m_dev = dev
            m_bmp = New Bitmap(w, h, PixelFormat.Format32bppArgb)
        End Sub

        ''' <summary>A surface with its own copy of the image.</summary>
        Friend Sub New(ByVal dev As Device, ByVal img As Bitmap)
            m_dev = dev
            m_bmp = New Bitmap(img)
        End Sub

        Public ReadOnly Property Device() As Device
            Get
                Return m_dev
            End Get
        End Property

        Friend ReadOnly Property Immagine() As Bitmap
            Get
                If m_bmp Is Nothing Then Throw New ObjectDisposedException("Surface")
                Return m_bmp
            End Get
        End Property

        Friend Sub Riempi(ByVal c As Color)
            Using g As Graphics = Graphics.FromImage(Immagine)
                g.Clear(c)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_bmp IsNot Nothing Then m_bmp.Dispose()
            m_bmp = Nothing
        End Sub
    End Class

    Public Structure SurfaceDescription
        Public Width As Integer
        Public Height As Integer
    End Structure

    Public NotInheritable Class SurfaceLoader
        Private Sub New()
        End Sub

        Private Shared Function Formato(ByVal f As ImageFileFormat) As ImageFormat
            If f = ImageFileFormat.Jpg Then Return ImageFormat.Jpeg
            Return ImageFormat.Bmp
        End Function

        ''' <summary>The rectangle of the surface written as an image file into a stream at position 0.</summary>
        Public Shared Function SaveToStream(ByVal destFormat As ImageFileFormat, ByVal sourceSurface As Surface, ByVal sourceRectangle As Rectangle) As GraphicsStream
            Dim r As Rectangle = Rectangle.Intersect(sourceRectangle, New Rectangle(Point.Empty, sourceSurface.Immagine.Size))
            Using parte As Bitmap = sourceSurface.Immagine.Clone(r, PixelFormat.Format32bppArgb), ms As New IO.MemoryStream
                parte.Save(ms, Formato(destFormat))
                Dim b() As Byte = ms.ToArray()
                Return New GraphicsStream(b, 0, b.Length)
            End Using
        End Function

        Public Shared Sub Save(ByVal destFile As String, ByVal destFormat As ImageFileFormat, ByVal sourceSurface As Surface)
            sourceSurface.Immagine.Save(destFile, Formato(destFormat))
        End Sub
    End Class

    ''' <summary>Points the device's Clear at a surface between BeginScene and EndScene.</summary>
    Public NotInheritable Class RenderToSurface
        Implements IDisposable

        Private ReadOnly m_dev As Device

        Public Sub New(ByVal device As Device, ByVal width As Integer, ByVal height As Integer, ByVal format As Format, _
                       ByVal depthStencil As Boolean, ByVal depthStencilFormat As DepthFormat)
            m_dev = device
        End Sub

        Public Sub BeginScene(ByVal renderSurface As Surface, ByVal viewPort As Viewport)
            m_dev.Bersaglio = renderSurface
            m_dev.Viewport = viewPort
        End Sub

        Public Sub EndScene(ByVal mipFilter As Filter)
            m_dev.Bersaglio = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
