''Classe Risorse
Public NotInheritable Class DirXRisorse
  Implements ICloneable
  ''' <summary>
  ''' Texture set, line drawer and 2D font drawer used by the scene's drawing; they are created in
  ''' New and never replaced, since the properties are read-only.
  ''' </summary>
  Private m_tex As DirXInsTexture
  Private m_lin As DirXDisLine
  Private m_f2d As DirXDisFont2d

  Public Sub New()
    m_tex = New DirXInsTexture
    m_lin = New DirXDisLine
    m_f2d = New DirXDisFont2d
  End Sub

  ''' <summary>
  ''' Copy constructor used by Clone; each member comes from that member's own Clone, and e must not
  ''' be Nothing.
  ''' </summary>
  Friend Sub New(ByVal e As DirXRisorse)
    m_tex = e.m_tex.Clone
    m_lin = e.m_lin.Clone
    m_f2d = e.m_f2d.Clone
  End Sub

  Public ReadOnly Property Texture() As DirXInsTexture
    Get
      Return m_tex
    End Get
  End Property

  Public ReadOnly Property DisLine() As DirXDisLine
    Get
      Return m_lin
    End Get
  End Property

  Public ReadOnly Property DisFont2d() As DirXDisFont2d
    Get
      Return m_f2d
    End Get
  End Property

  ''' <summary>
  ''' Releases the device-side resources of all three members; DirXScena.EliminaRisorse calls it.
  ''' </summary>
  Friend Sub RisorseElimina()
    m_tex.TextureElimina()
    m_lin.LinesElimina()
    m_f2d.FontElimina()
  End Sub

  Private Function Clone1() As Object Implements System.ICloneable.Clone
    Return Me.Clone()
  End Function

  Public Function Clone() As DirXRisorse
    Return New DirXRisorse(Me)
  End Function

  ''' <summary>
  ''' The same instance is equal at once. Otherwise another DirXRisorse is equal when all three
  ''' members are equal by Object.Equals, which also counts two Nothing members as equal.
  ''' </summary>
  Public Overrides Function Equals(ByVal obj As Object) As Boolean
    If (MyBase.Equals(obj) = True) Then Return True
    If (obj Is Nothing) Then Return False
    If (TypeOf (obj) Is DirXRisorse) = False Then Return False
    Dim ris As DirXRisorse = obj
    If Object.Equals(m_tex, ris.m_tex) = False Then Return False
    If Object.Equals(m_lin, ris.m_lin) = False Then Return False
    If Object.Equals(m_f2d, ris.m_f2d) = False Then Return False
    Return True
  End Function
End Class
