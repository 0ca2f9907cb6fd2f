Imports Microsoft.DirectX.Direct3D

''' <summary>
''' Disegnatore della scena 3D: tiene il device Direct3D del controllo, ne segue la perdita e il
''' recupero, e fornisce i buffer condivisi (BC) di vertici e indici con cui si disegnano le linee.
''' </summary>
Public NotInheritable Class DirXDisegnatore
  Private m_dev As Device
  Private m_lost As Boolean
  Private ReadOnly m_vbpn As New DirXVertexBuffer(Of CustomVertex.PositionNormal)
  Private ReadOnly m_ibpn As New DirXIndexBuffer(Of Short)

  ''' <summary>The device's resources must be released: the scene holding them is told here.</summary>
  Public Event DeviceLost(ByVal sender As Object, ByVal e As EventArgs)
  ''' <summary>The device works again: its states and lights must be set anew.</summary>
  Public Event DeviceReset(ByVal sender As Object, ByVal e As EventArgs)

  Public Sub New(ByVal dev As Device)
    m_dev = dev
    m_lost = False
  End Sub

  Public Property Device() As Device
    Get
      Return m_dev
    End Get
    Set(ByVal value As Device)
      ' The shared buffers belong to the old device and are rebuilt on the new one.
      BCElimina()
      m_dev = value
      m_lost = False
    End Set
  End Property

  ''' <summary>True after a failed present, until DevRecupera succeeds.</summary>
  Public ReadOnly Property DevLost() As Boolean
    Get
      Return m_lost
    End Get
  End Property

  Public Sub DevCancellaScena(ByVal col As Color)
    m_dev.Clear(ClearFlags.Target Or ClearFlags.ZBuffer, col, 1.0!, 0)
  End Sub

  Public Sub DevAvviaScena()
    m_dev.BeginScene()
  End Sub

  Public Sub DevTerminaScena()
    m_dev.EndScene()
  End Sub

  ''' <summary>
  ''' Shows the back buffer. On failure the device counts as lost: the shared buffers are released,
  ''' DeviceLost is raised and False returned.
  ''' </summary>
  Public Function DevRappresentaScena() As Boolean
    Try
      m_dev.Present()
      Return True
    Catch ex As Exception
      Perdi()
      Return False
    End Try
  End Function

  ''' <summary>Resets a lost device with pp; on success DeviceReset is raised and True returned.</summary>
  Public Function DevRecupera(ByVal pp As PresentParameters) As Boolean
    If Not m_lost Then Return True
    Try
      m_dev.Reset(pp)
    Catch ex As Exception
      Return False
    End Try
    m_lost = False
    RaiseEvent DeviceReset(Me, EventArgs.Empty)
    Return True
  End Function

  Private Sub Perdi()
    If m_lost Then Return
    m_lost = True
    BCElimina()
    RaiseEvent DeviceLost(Me, EventArgs.Empty)
  End Sub

  ''' <summary>Shared dynamic vertex buffer, emptied and able to take at least nv vertices.</summary>
  Public Function BCTriPosNor(ByVal nv As Integer) As IDirXVertexBuffer(Of CustomVertex.PositionNormal)
    m_vbpn.BufferOttieni(m_dev, Usage.Dynamic Or Usage.WriteOnly, Pool.Default, nv)
    Return m_vbpn
  End Function

  ''' <summary>Shared dynamic 16-bit index buffer, emptied and able to take at least ni indices.</summary>
  Public Function BCIndPosNor(ByVal ni As Integer) As IDirXIndexBuffer(Of Short)
    m_ibpn.BufferOttieni(m_dev, Usage.Dynamic Or Usage.WriteOnly, Pool.Default, ni)
    Return m_ibpn
  End Function

  Private Sub BCElimina()
    m_vbpn.BufferElimina()
    m_ibpn.BufferElimina()
  End Sub
End Class
