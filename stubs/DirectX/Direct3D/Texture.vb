' Stand-in for Managed DirectX (Microsoft.DirectX.Direct3D.Texture and TextureLoader), an outside
' library that is not to be had here. A texture keeps its top-level texels as ARGB integers; the
' other mip levels are not kept, since nothing is rendered.
Option Strict On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace Microsoft.DirectX.Direct3D

    Public NotInheritable Class Texture
        Implements IDisposable

        Private ReadOnly m_dev As Device
        Private m_tex(,) As Integer
        Private m_disp As Boolean

        ''' <summary>
        ''' Only level 0 is kept, as ARGB integers; numLevels, usage, format and pool are ignored.
        ''' </summary>
        Public Sub New(ByVal device As Device, ByVal width As Integer, ByVal height As Integer, ByVal numLevels As Integer, _
                       ByVal usage As Usage, ByVal format As Format, ByVal pool As Pool)
            m_dev = device
            ReDim m_tex(width - 1, height - 1)
        End Sub

        Public Sub New(ByVal device As Device, ByVal image As Bitmap, ByVal usage As Usage, ByVal pool As Pool)
            Me.New(device, image, 0, False)
        End Sub

        ''' <summary>Texels from an image; with ck, texels of colour key ck become transparent black.</summary>
        Friend Sub New(ByVal device As Device, ByVal image As Bitmap, ByVal ck As Integer, ByVal usaCk As Boolean)
            m_dev = device
            Dim w As Integer = image.Width, h As Integer = image.Height
            Dim px(w * h - 1) As Integer
            Using b32 As New Bitmap(w, h, PixelFormat.Format32bppArgb)
                Using g As Graphics = Graphics.FromImage(b32)
                    g.DrawImage(image, New Rectangle(0, 0, w, h))
                End Using
                Dim bd As BitmapData = b32.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                For y As Integer = 0 To h - 1
                    Marshal.Copy(IntPtr.Add(bd.Scan0, y * bd.Stride), px, y * w, w)
                Next
                b32.UnlockBits(bd)
            End Using
            ReDim m_tex(w - 1, h - 1)
            For y As Integer = 0 To h - 1
                For x As Integer = 0 To w - 1
                    Dim c As Integer = px(y * w + x)
                    If usaCk AndAlso c = ck Then c = 0
                    m_tex(x, y) = c
                Next
            Next
        End Sub

        Public Function GetLevelDescription(ByVal level As Integer) As SurfaceDescription
            Dim d As SurfaceDescription
            ' The level is not checked against a level count, so any level gives a size: a 256 x
            ' 64 texture gives 32 x 8 at level 3 and 1 x 1 at level 9.
            d.Width = Math.Max(1, (m_tex.GetUpperBound(0) + 1) >> level)
            d.Height = Math.Max(1, (m_tex.GetUpperBound(1) + 1) >> level)
            Return d
        End Function

        ''' <summary>Level 0 as an Integer(width, height) array of ARGB texels, written in place.</summary>
        Public Function LockRectangle(ByVal typeLock As Type, ByVal level As Integer, ByVal flags As LockFlags, ByVal ParamArray ranks() As Integer) As Array
            If m_disp Then Throw New ObjectDisposedException("Texture")
            ' Flags and ranks are ignored and the texture's own array is returned, so writes take
            ' effect at once and unlocking does nothing; Managed DirectX also locks other levels
            ' and element types.
            If typeLock IsNot GetType(Integer) OrElse level <> 0 Then Throw New NotSupportedException("The stand-in keeps level 0 as Integer texels only.")
            Return m_tex
        End Function

        Public Sub UnlockRectangle(ByVal level As Integer)
        End Sub

        ''' <summary>A surface holding a copy of the level's texels.</summary>
        Public Function GetSurfaceLevel(ByVal level As Integer) As Surface
            Dim d As SurfaceDescription = GetLevelDescription(level)
            Dim s As New Surface(m_dev, d.Width, d.Height)
            ' Any level but 0 comes back blank, since a new 32-bit bitmap starts as transparent
            ' black. The surface is a copy, so changes to it never reach the texture, unlike the
            ' library's surface over the texture's memory.
            If level = 0 Then
                Dim riga(d.Width - 1) As Integer
                Dim bd As BitmapData = s.Immagine.LockBits(New Rectangle(0, 0, d.Width, d.Height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)
                For y As Integer = 0 To d.Height - 1
                    For x As Integer = 0 To d.Width - 1
                        riga(x) = m_tex(x, y)
                    Next
                    Marshal.Copy(riga, 0, IntPtr.Add(bd.Scan0, y * bd.Stride), d.Width)
                Next
                s.Immagine.UnlockBits(bd)
            End If
            Return s
        End Function

        Public ReadOnly Property Disposed() As Boolean
            Get
                Return m_disp
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            m_disp = True
            m_tex = New Integer(0, 0) {}
        End Sub
    End Class

    Public NotInheritable Class TextureLoader
        Private Sub New()
        End Sub

        Public Shared Function FromFile(ByVal device As Device, ByVal srcFile As String) As Texture
            Using b As New Bitmap(srcFile)
                Return New Texture(device, b, 0, False)
            End Using
        End Function

        ''' <summary>
        ''' Width, height, mip levels, format and filters are ignored, so the texture keeps the
        ''' image's own size.
        ''' </summary>
        Public Shared Function FromFile(ByVal device As Device, ByVal srcFile As String, ByVal width As Integer, ByVal height As Integer, _
                                        ByVal mipLevels As Integer, ByVal usage As Usage, ByVal format As Format, ByVal pool As Pool, _
                                        ByVal filter As Filter, ByVal mipFilter As Filter, ByVal colorKey As Integer) As Texture
            Using b As New Bitmap(srcFile)
                Return New Texture(device, b, colorKey, True)
            End Using
        End Function

        Public Shared Function FromStream(ByVal device As Device, ByVal stream As IO.Stream) As Texture
            Using b As New Bitmap(stream)
                Return New Texture(device, b, 0, False)
            End Using
        End Function

        Public Shared Function FromStream(ByVal device As Device, ByVal stream As IO.Stream, ByVal width As Integer, ByVal height As Integer, _
                                          ByVal mipLevels As Integer, ByVal usage As Usage, ByVal format As Format, ByVal pool As Pool, _
                                          ByVal filter As Filter, ByVal mipFilter As Filter, ByVal colorKey As Integer) As Texture
            Using b As New Bitmap(stream)
                Return New Texture(device, b, colorKey, True)
            End Using
        End Function
    End Class

End Namespace
