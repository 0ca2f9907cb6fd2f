' Stand-in for Microsoft.Xna.Framework.Color (XNA Framework 4), which is not to be had here: only
' the members that 012_ISMensola calls.
Namespace Microsoft.Xna.Framework

    ''' <summary>
    ''' A colour of four 8-bit channels, red, green, blue and alpha.
    ''' </summary>
    <Serializable()> Public Structure Color

        Private m_r, m_g, m_b, m_a As Byte

        ''' <summary>
        ''' Takes red, green, blue and alpha in that order; each is clamped to 0..255.
        ''' </summary>
        Public Sub New(ByVal r As Integer, ByVal g As Integer, ByVal b As Integer, ByVal a As Integer)
            m_r = CByte(Math.Max(0, Math.Min(255, r)))
            m_g = CByte(Math.Max(0, Math.Min(255, g)))
            m_b = CByte(Math.Max(0, Math.Min(255, b)))
            m_a = CByte(Math.Max(0, Math.Min(255, a)))
        End Sub

        Public ReadOnly Property R() As Byte
            Get
                Return m_r
            End Get
        End Property

        Public ReadOnly Property G() As Byte
            Get
                Return m_g
            End Get
        End Property

        Public ReadOnly Property B() As Byte
            Get
                Return m_b
            End Get
        End Property

        Public ReadOnly Property A() As Byte
            Get
                Return m_a
            End Get
        End Property

    End Structure

End Namespace
