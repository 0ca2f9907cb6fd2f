' Stand-in for Managed DirectX (Microsoft.DirectX.GraphicsStream), an outside library that is not
' to be had here. A stream over the bytes that a locked buffer, mesh or surface keeps; values and
' structures are written and read in their unmanaged layout.
Option Strict On

Imports System.Runtime.InteropServices

Namespace Microsoft.DirectX

    ''' <summary>
    ''' The Managed DirectX GraphicsStream wraps unmanaged memory handed out by a Lock call, but
    ''' this stub works on a managed Byte array that it shares with its owner. Position 0 here is
    ''' array index m_ini, and the stream ends m_len bytes later.
    ''' </summary>
    Public Class GraphicsStream
        Inherits IO.Stream

        Private ReadOnly m_dat() As Byte
        Private ReadOnly m_ini As Integer
        Private ReadOnly m_len As Integer
        Private m_pos As Integer

        ''' <summary>Stream over length bytes of data starting at offset (the bytes are shared).</summary>
        Friend Sub New(ByVal data() As Byte, ByVal offset As Integer, ByVal length As Integer)
            m_dat = data
            m_ini = offset
            m_len = length
            m_pos = 0
        End Sub

        Public Overrides ReadOnly Property CanRead() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property CanSeek() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property CanWrite() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property Length() As Long
            Get
                Return m_len
            End Get
        End Property

        Public Overrides Property Position() As Long
            Get
                Return m_pos
            End Get
            Set(ByVal value As Long)
                m_pos = CInt(value)
            End Set
        End Property

        Public Overrides Sub Flush()
        End Sub

        Public Overrides Function Seek(ByVal offset As Long, ByVal origin As IO.SeekOrigin) As Long
            Select Case origin
                Case IO.SeekOrigin.Begin : m_pos = CInt(offset)
                Case IO.SeekOrigin.Current : m_pos += CInt(offset)
                Case Else : m_pos = m_len + CInt(offset)
            End Select
            Return m_pos
        End Function

        Public Overrides Sub SetLength(ByVal value As Long)
            Throw New NotSupportedException()
        End Sub

        Public Overloads Overrides Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            Dim n As Integer = Math.Max(0, Math.Min(count, m_len - m_pos))
            Array.Copy(m_dat, m_ini + m_pos, buffer, offset, n)
            m_pos += n
            Return n
        End Function

        Public Overloads Overrides Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            If m_pos + count > m_len Then Throw New IO.IOException("Write past the end of the locked range.")
            Array.Copy(buffer, offset, m_dat, m_ini + m_pos, count)
            m_pos += count
        End Sub

        ''' <summary>Writes a value or structure, or every element of an array of them.</summary>
        Public Overloads Sub Write(ByVal value As Object)
            Dim a As Array = TryCast(value, Array)
            If a Is Nothing Then
                a = Array.CreateInstance(value.GetType(), 1)
                a.SetValue(value, 0)
            End If
            Dim b() As Byte = ByteDaArray(a)
            Write(b, 0, b.Length)
        End Sub

        ''' <summary>Reads one value or structure of the given type.</summary>
        Public Overloads Function Read(ByVal returnedType As Type) As Object
            Dim a As Array = Array.CreateInstance(returnedType, 1)
            Dim b(Marshal.SizeOf(returnedType) - 1) As Byte
            If Read(b, 0, b.Length) <> b.Length Then Throw New IO.EndOfStreamException()
            ArrayDaByte(b, 0, a)
            Return a.GetValue(0)
        End Function

        Friend Shared Function ByteDaArray(ByVal a As Array) As Byte()
            Dim n As Integer = a.Length * Marshal.SizeOf(a.GetType().GetElementType())
            Dim b(n - 1) As Byte
            Dim h As GCHandle = GCHandle.Alloc(a, GCHandleType.Pinned)
            Try
                If n > 0 Then Marshal.Copy(h.AddrOfPinnedObject(), b, 0, n)
            Finally
                h.Free()
            End Try
            Return b
        End Function

        Friend Shared Sub ArrayDaByte(ByVal b() As Byte, ByVal offset As Integer, ByVal a As Array)
            Dim n As Integer = Math.Min(b.Length - offset, a.Length * Marshal.SizeOf(a.GetType().GetElementType()))
            Dim h As GCHandle = GCHandle.Alloc(a, GCHandleType.Pinned)
            Try
                If n > 0 Then Marshal.Copy(b, offset, h.AddrOfPinnedObject(), n)
            Finally
                h.Free()
            End Try
        End Sub

        Friend Function LeggiSingle(ByVal offset As Integer) As Single
            Return BitConverter.ToSingle(m_dat, m_ini + offset)
        End Function
    End Class

End Namespace
