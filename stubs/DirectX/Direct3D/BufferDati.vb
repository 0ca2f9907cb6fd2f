' Stand-in for Managed DirectX, an outside library that is not to be had here: what its vertex and
' index buffers have in common. Keeps the bytes; Lock hands out a stream over them.
Option Strict On

Namespace Microsoft.DirectX.Direct3D

    Public MustInherit Class BufferDati
        Implements IDisposable

        Private ReadOnly Dati() As Byte
        Private m_disp As Boolean

        ''' <summary>Never raised by the stand-in: its data does not depend on a device that resets.</summary>
        Public Event Created As EventHandler

        ''' <summary>The bytes of the buffer, or a view over bytes kept by a mesh (disposing the
        ''' view leaves the mesh alone).</summary>
        Friend Sub New(ByVal dati() As Byte)
            Me.Dati = dati
        End Sub

        ''' <summary>sizeToLock 0 locks from the offset to the end.</summary>
        Public Function Lock(ByVal offsetToLock As Integer, ByVal sizeToLock As Integer, ByVal flags As LockFlags) As GraphicsStream
            If m_disp Then Throw New ObjectDisposedException(Me.GetType().Name)
            If sizeToLock = 0 Then sizeToLock = Dati.Length - offsetToLock
            Return New GraphicsStream(Dati, offsetToLock, sizeToLock)
        End Function

        Public Sub Unlock()
        End Sub

        Public Sub SetData(ByVal data As Object, ByVal lockAtOffset As Integer, ByVal flags As LockFlags)
            Lock(lockAtOffset, 0, flags).Write(data)
        End Sub

        Public Sub PreLoad()
        End Sub

        Public ReadOnly Property Disposed() As Boolean
            Get
                Return m_disp
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            m_disp = True
        End Sub
    End Class

End Namespace
