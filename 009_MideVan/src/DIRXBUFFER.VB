Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

'
' ----------------------------------------------------------------------------- 
' CLASSE DirXVertexBuffer
' -----------------------------------------------------------------------------
'
Public NotInheritable Class DirXVertexBuffer(Of T As Structure)
    Implements IDirXVertexBuffer(Of T)
    Implements IDisposable
    '
    ' --- formato vertice (deve essere un attributo di tipo Pubblico,Statico (Shared) in T) ---
    Private Shared m_vf As VertexFormats
    ' --- dimensione vertice in byte ---
    Private Shared m_sb As Integer
    ' --- buffer per i vertici ---
    Private WithEvents m_vb As VertexBuffer
    Private m_us As Usage
    Private m_mp As Pool
    Private m_n As Integer
    Private m_nmax As Integer
    '
    ' --- variabili per IDisposable ---
    Private m_disposed As Boolean
    '
    ' --- costruttore statico (chiamato la 1° volta che classe viene referenziata) ---
    Shared Sub New()
        Dim tp = GetType(T)
        ' --- cerca attributo Format ---
        m_vf = Nothing
        Dim f = tp.GetField("Format")
        If Not (f Is Nothing) Then m_vf = CType(f.GetValue(Nothing), VertexFormats)
        '
        ' --- calcola dimensione buffer ---
        m_sb = Marshal.SizeOf(tp)
    End Sub
    '
    Public Shared ReadOnly Property Formato() As VertexFormats
        Get
            Return m_vf
        End Get
    End Property
    '
    Public Shared ReadOnly Property DimByte() As Integer
        Get
            Return m_sb
        End Get
    End Property
    '
    Public ReadOnly Property Buffer() As VertexBuffer Implements IDirXVertexBuffer(Of T).Buffer
        Get
            Return m_vb
        End Get
    End Property
    '
    Public ReadOnly Property Utilizzo() As Usage
        Get
            Return m_us
        End Get
    End Property
    '
    Public ReadOnly Property Allocazione() As Pool
        Get
            Return m_mp
        End Get
    End Property
    '
    Public ReadOnly Property Num() As Integer
        Get
            Return m_n
        End Get
    End Property
    '
    Public ReadOnly Property NumMax() As Integer
        Get
            Return m_nmax
        End Get
    End Property
    '
    Public ReadOnly Property NumLiberi() As Integer
        Get
            Return m_nmax - m_n
        End Get
    End Property
    '
    Public Sub New()
        m_disposed = False
        m_vb = Nothing
        m_us = Nothing
        m_mp = Nothing
        m_n = 0
        m_nmax = 0
    End Sub
    '
    Public Sub BufferCrea(ByVal dev As Device, ByVal us As Usage, ByVal mp As Pool, ByVal nvert As Integer)
        BufferElimina()
        m_us = us
        m_mp = mp
        m_nmax = nvert
        m_vb = New VertexBuffer(GetType(T), m_nmax, dev, m_us, DirXVertexBuffer(Of T).Formato, m_mp)
        m_n = 0
    End Sub
    '
    Public Sub BufferOttieni(ByVal dev As Device, ByVal us As Usage, ByVal mp As Pool, ByVal nvert As Integer)
        If (m_vb Is Nothing) OrElse m_us <> us OrElse m_mp <> mp OrElse nvert > m_nmax Then
            BufferCrea(dev, us, mp, nvert)
        Else
            m_n = 0
        End If
    End Sub
    '
    Public Sub BufferElimina()
        If Not (m_vb Is Nothing) AndAlso Not (m_vb.Disposed) Then
            m_vb.Dispose()
            m_vb = Nothing
        End If
    End Sub
    '
    Public Sub BufferPreload()
        If Not (m_vb Is Nothing) Then m_vb.PreLoad()
    End Sub
    '
    Public Function Imposta(ByVal v() As T) As Boolean Implements IDirXVertexBuffer(Of T).Imposta
        If (m_vb Is Nothing) OrElse (v.Length > m_nmax) Then Return False
        m_vb.SetData(v, 0, LockFlags.None)
        m_n = v.Length
        Return True
    End Function
    '
    Public Function Aggiungi(ByRef v As T) As Boolean Implements IDirXVertexBuffer(Of T).Aggiungi
        If (m_vb Is Nothing) OrElse (m_n + 1 > m_nmax) Then Return False
        Dim o As Integer = m_n * DirXVertexBuffer(Of T).DimByte
        m_vb.SetData(v, o, LockFlags.None)
        m_n += 1
        Return True
    End Function
    '
    Public Function Aggiungi(ByVal v() As T) As Boolean Implements IDirXVertexBuffer(Of T).Aggiungi
        If (m_vb Is Nothing) OrElse (m_n + v.Length > m_nmax) Then Return False
        Dim o As Integer = m_n * DirXVertexBuffer(Of T).DimByte
        m_vb.SetData(v, o, LockFlags.None)
        m_n += v.Length
        Return True
    End Function
    '
    Public Function DinAggiungi(ByRef v As T, ByVal scarta As Boolean) As Boolean Implements IDirXVertexBuffer(Of T).DinAggiungi
        If Not (scarta) Then
            If (m_vb Is Nothing) OrElse (m_n + 1 > m_nmax) Then Return False
            Dim sp As Integer = m_n * DirXVertexBuffer(Of T).DimByte
            Dim ns As Integer = DirXVertexBuffer(Of T).DimByte
            Dim blk As GraphicsStream = m_vb.Lock(sp, ns, LockFlags.NoOverwrite)
            blk.Write(v)
            m_vb.Unlock()
            m_n += 1
            Return True
        Else
            If (m_vb Is Nothing) OrElse (m_nmax = 0) Then Return False
            Dim sp As Integer = 0
            Dim ns As Integer = DirXVertexBuffer(Of T).DimByte
            Dim blk As GraphicsStream = m_vb.Lock(sp, ns, LockFlags.Discard)
            SegnalaBufferDynDiscarded()
            blk.Write(v)
            m_vb.Unlock()
            m_n = 1
            Return True
        End If
    End Function
    '
    Public Function DinAggiungi(ByVal v() As T, ByVal scarta As Boolean) As Boolean Implements IDirXVertexBuffer(Of T).DinAggiungi
        If Not (scarta) Then
            If (m_vb Is Nothing) OrElse (m_n + v.Length > m_nmax) Then Return False
            Dim sp As Integer = m_n * DirXVertexBuffer(Of T).DimByte
            Dim ns As Integer = v.Length * DirXVertexBuffer(Of T).DimByte
            Dim blk As GraphicsStream = m_vb.Lock(sp, ns, LockFlags.NoOverwrite)
            blk.Write(v)
            m_vb.Unlock()
            m_n += v.Length
            Return True
        Else
            If (m_vb Is Nothing) OrElse (v.Length > m_nmax) Then Return False
            Dim sp As Integer = 0
            Dim ns As Integer = v.Length * DirXVertexBuffer(Of T).DimByte
            Dim blk As GraphicsStream = m_vb.Lock(sp, ns, LockFlags.Discard)
            SegnalaBufferDynDiscarded()
            blk.Write(v)
            m_vb.Unlock()
            m_n = v.Length
            Return True
        End If
    End Function
    '
    Public Function DinBlocca(ByVal n As Integer, ByVal scarta As Boolean) As GraphicsStream Implements IDirXVertexBuffer(Of T).DinBlocca
        Dim sp As Integer
        Dim ns As Integer
        Dim blk As GraphicsStream
        If Not (scarta) Then
            If (m_vb Is Nothing) OrElse (m_n + n > m_nmax) Then Return Nothing
            sp = m_n * DirXVertexBuffer(Of T).DimByte
            ns = n * DirXVertexBuffer(Of T).DimByte
            blk = m_vb.Lock(sp, ns, LockFlags.NoOverwrite)
            m_n += n
            Return blk
        Else
            If (m_vb Is Nothing) OrElse (n > m_nmax) Then Return Nothing
            sp = 0
            ns = n * DirXVertexBuffer(Of T).DimByte
            blk = m_vb.Lock(sp, ns, LockFlags.Discard)
            SegnalaBufferDynDiscarded()
            m_n = n
            Return blk
        End If
    End Function
    '
    Public Sub DinSblocca() Implements IDirXVertexBuffer(Of T).DinSblocca
        If Not (m_vb Is Nothing) Then m_vb.Unlock()
    End Sub
    '
    Private Sub SegnalaBufferCreated()
        RaiseEvent BufferCreated(Me, EventArgs.Empty)
    End Sub
    '
    Private Sub SegnalaBufferDynDiscarded()
        RaiseEvent BufferDynDiscarded(Me, EventArgs.Empty)
    End Sub
    '
    ' --- gestore eventi Created ---
    Private Sub m_vb_Created(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_vb.Created
        SegnalaBufferCreated()
    End Sub
    '
    Public Event BufferCreated(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BufferDynDiscarded(ByVal sender As Object, ByVal e As System.EventArgs)
    ' --- implementazione IDisposable ---
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not (m_disposed) Then
            If disposing Then
                If Not (m_vb Is Nothing) AndAlso Not (m_vb.Disposed) Then
                    m_vb.Dispose()
                    m_vb = Nothing
                End If
            End If
        End If
        m_disposed = True
    End Sub
    '
End Class
'
' -----------------------------------------------------------------------------
' CLASSE DirXIndexBuffer
' -----------------------------------------------------------------------------
'
Public NotInheritable Class DirXIndexBuffer(Of T As Structure)
    Implements IDirXIndexBuffer(Of T)
    Implements IDisposable
    '
    ' --- dimensione indice in byte ---
    Private Shared m_sb As Integer
    ' --- buffer per gli indici ---
    Private WithEvents m_ib As IndexBuffer
    Private m_us As Usage
    Private m_mp As Pool
    Private m_n As Integer
    Private m_nmax As Integer
    '
    ' --- variabili per IDisposable ---
    Private m_disposed As Boolean
    '
    ' --- costruttore statico (chiamato la 1° volta che classe viene referenziata) ---
    Shared Sub New()
        Dim tp = GetType(T)
        ' --- calcola dimensione buffer ---
        m_sb = Marshal.SizeOf(tp)
    End Sub
    '
    Public Shared ReadOnly Property DimByte() As Integer
        Get
            Return m_sb
        End Get
    End Property
    '
    Public ReadOnly Property Buffer() As IndexBuffer Implements IDirXIndexBuffer(Of T).Buffer
        Get
            Return m_ib
        End Get
    End Property
    '
    Public ReadOnly Property Utilizzo() As Usage
        Get
            Return m_us
        End Get
    End Property
    '
    Public ReadOnly Property Allocazione() As Pool
        Get
            Return m_mp
        End Get
    End Property
    '
    Public ReadOnly Property Num() As Integer
        Get
            Return m_n
        End Get
    End Property
    '
    Public ReadOnly Property NumMax() As Integer
        Get
            Return m_nmax
        End Get
    End Property
    '
    Public ReadOnly Property NumLiberi() As Integer
        Get
            Return m_nmax - m_n
        End Get
    End Property
    '
    Public Sub New()
        m_disposed = False
        m_ib = Nothing
        m_us = Nothing
        m_mp = Nothing
        m_n = 0
        m_nmax = 0
    End Sub
    '
    Public Sub BufferCrea(ByVal dev As Device, ByVal us As Usage, ByVal mp As Pool, ByVal nind As Integer)
        BufferElimina()
        m_us = us
        m_mp = mp
        m_nmax = nind
        m_ib = New IndexBuffer(GetType(T), m_nmax, dev, m_us, m_mp)
        m_n = 0
    End Sub
    '
    Public Sub BufferOttieni(ByVal dev As Device, ByVal us As Usage, ByVal mp As Pool, ByVal nind As Integer)
        If (m_ib Is Nothing) OrElse m_us <> us OrElse m_mp <> mp OrElse nind > m_nmax Then
            BufferCrea(dev, us, mp, nind)
        Else
            m_n = 0
        End If
    End Sub
    '
    Public Sub BufferElimina()
        If Not (m_ib Is Nothing) AndAlso Not (m_ib.Disposed) Then
            m_ib.Dispose()
            m_ib = Nothing
        End If
    End Sub
    '
    Public Sub BufferPreload()
        If Not (m_ib Is Nothing) Then m_ib.PreLoad()
    End Sub
    '
    Public Function Imposta(ByVal v() As T) As Boolean Implements IDirXIndexBuffer(Of T).Imposta
        If (m_ib Is Nothing) OrElse (v.Length > m_nmax) Then Return False
        m_ib.SetData(v, 0, LockFlags.None)
        m_n = v.Length
        Return True
    End Function
    '
    Public Function Aggiungi(ByVal v As T) As Boolean Implements IDirXIndexBuffer(Of T).Aggiungi
        If (m_ib Is Nothing) OrElse (m_n + 1 > m_nmax) Then Return False
        Dim o As Integer = m_n * DirXIndexBuffer(Of T).DimByte
        m_ib.SetData(v, o, LockFlags.None)
        m_n += 1
        Return True
    End Function
    '
    Public Function Aggiungi(ByVal v() As T) As Boolean Implements IDirXIndexBuffer(Of T).Aggiungi
        If (m_ib Is Nothing) OrElse (m_n + v.Length > m_nmax) Then Return False
        Dim o As Integer = m_n * DirXIndexBuffer(Of T).DimByte
        m_ib.SetData(v, o, LockFlags.None)
        m_n += v.Length
        Return True
    End Function
    '
    Public Function DinAggiungi(ByRef v As T, ByVal scarta As Boolean) As Boolean Implements IDirXIndexBuffer(Of T).DinAggiungi
        If Not (scarta) Then
            If (m_ib Is Nothing) OrElse (m_n + 1 > m_nmax) Then Return False
            Dim sp As Integer = m_n * DirXIndexBuffer(Of T).DimByte
            Dim ns As Integer = DirXIndexBuffer(Of T).DimByte
            Dim blk As GraphicsStream = m_ib.Lock(sp, ns, LockFlags.NoOverwrite)
            blk.Write(v)
            m_ib.Unlock()
            m_n += 1
            Return True
        Else
            If (m_ib Is Nothing) OrElse (m_nmax = 0) Then Return False
            Dim sp As Integer = 0
            Dim ns As Integer = DirXIndexBuffer(Of T).DimByte
            Dim blk As GraphicsStream = m_ib.Lock(sp, ns, LockFlags.Discard)
            SegnalaBufferDynDiscarded()
            blk.Write(v)
            m_ib.Unlock()
            m_n = 1
            Return True
        End If
    End Function
    '
    Public Function DinAggiungi(ByVal v() As T, ByVal scarta As Boolean) As Boolean Implements IDirXIndexBuffer(Of T).DinAggiungi
        If Not (scarta) Then
            If (m_ib Is Nothing) OrElse (m_n + v.Length > m_nmax) Then Return False
            Dim sp As Integer = m_n * DirXIndexBuffer(Of T).DimByte
            Dim ns As Integer = v.Length * DirXIndexBuffer(Of T).DimByte
            Dim blk As GraphicsStream = m_ib.Lock(sp, ns, LockFlags.NoOverwrite)
            blk.Write(v)
            m_ib.Unlock()
            m_n += v.Length
            Return True
        Else
            If (m_ib Is Nothing) OrElse (v.Length > m_nmax) Then Return False
            Dim sp As Integer = 0
            Dim ns As Integer = v.Length * DirXIndexBuffer(Of T).DimByte
            Dim blk As GraphicsStream = m_ib.Lock(sp, ns, LockFlags.Discard)
            SegnalaBufferDynDiscarded()
            blk.Write(v)
            m_ib.Unlock()
            m_n = v.Length
            Return True
        End If
    End Function
    '
    Public Function DinBlocca(ByVal n As Integer, ByVal scarta As Boolean) As GraphicsStream Implements IDirXIndexBuffer(Of T).DinBlocca
        Dim sp As Integer
        Dim ns As Integer
        Dim blk As GraphicsStream
        If Not (scarta) Then
            If (m_ib Is Nothing) OrElse (m_n + n > m_nmax) Then Return Nothing
            sp = m_n * DirXIndexBuffer(Of T).DimByte
            ns = n * DirXIndexBuffer(Of T).DimByte
            blk = m_ib.Lock(sp, ns, LockFlags.NoOverwrite)
            m_n += n
            Return blk
        Else
            If (m_ib Is Nothing) OrElse (n > m_nmax) Then Return Nothing
            sp = 0
            ns = n * DirXIndexBuffer(Of T).DimByte
            blk = m_ib.Lock(sp, ns, LockFlags.Discard)
            SegnalaBufferDynDiscarded()
            m_n = n
            Return blk
        End If
    End Function
    '
    Public Sub DinSblocca() Implements IDirXIndexBuffer(Of T).DinSblocca
        If Not (m_ib Is Nothing) Then m_ib.Unlock()
    End Sub
    '
    Private Sub SegnalaBufferCreated()
        RaiseEvent BufferCreated(Me, EventArgs.Empty)
    End Sub
    '
    Private Sub SegnalaBufferDynDiscarded()
        RaiseEvent BufferDynDiscarded(Me, EventArgs.Empty)
    End Sub
    '
    ' --- gestore eventi Created ---
    Private Sub m_ib_Created(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ib.Created
        SegnalaBufferCreated()
    End Sub
    '
    Public Event BufferCreated(ByVal sender As Object, ByVal e As System.EventArgs)
    Public Event BufferDynDiscarded(ByVal sender As Object, ByVal e As System.EventArgs)
    ' --- implementazione IDisposable ---
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not (m_disposed) Then
            If disposing Then
                If Not (m_ib Is Nothing) AndAlso Not (m_ib.Disposed) Then
                    m_ib.Dispose()
                    m_ib = Nothing
                End If
            End If
        End If
        m_disposed = True
    End Sub
    '
End Class
'
