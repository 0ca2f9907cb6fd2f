Namespace Global.MideVan

    ''' <summary>
    ''' One primitive of the scene that CtrMiniXna shows, with its colour (alpha below 255 for a
    ''' see-through one).
    ''' </summary>
    Public MustInherit Class XnaElemento

        Private m_col As Microsoft.Xna.Framework.Color

        Protected Sub New(ByVal col As Microsoft.Xna.Framework.Color)
            m_col = col
        End Sub

        Public ReadOnly Property Colore() As Microsoft.Xna.Framework.Color
            Get
                Return m_col
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A solid whose cross-section is a closed outline in the x-y plane, extruded along z from z0
    ''' to z1.
    ''' </summary>
    Public NotInheritable Class XnaEleSolidoEstruso
        Inherits XnaElemento

        Private m_con() As G2dPunto
        Private m_z0, m_z1 As Double

        Public Sub New(ByVal con() As G2dPunto, ByVal z0 As Double, ByVal z1 As Double, ByVal col As Microsoft.Xna.Framework.Color)
            MyBase.New(col)
            m_con = con
            m_z0 = z0
            m_z1 = z1
        End Sub

        Public ReadOnly Property Contorno() As G2dPunto()
            Get
                Return m_con
            End Get
        End Property

        Public ReadOnly Property Z0() As Double
            Get
                Return m_z0
            End Get
        End Property

        Public ReadOnly Property Z1() As Double
            Get
                Return m_z1
            End Get
        End Property

    End Class

    ''' <summary>
    ''' A polyline in space: a round bar of the given diameter along it, or a plain line when the
    ''' diameter is 0.
    ''' </summary>
    Public NotInheritable Class XnaElePolilinea
        Inherits XnaElemento

        Private m_ver() As G3dPunto
        Private m_dia As Double

        Public Sub New(ByVal ver() As G3dPunto, ByVal dia As Double, ByVal col As Microsoft.Xna.Framework.Color)
            MyBase.New(col)
            m_ver = ver
            m_dia = dia
        End Sub

        Public ReadOnly Property Vertici() As G3dPunto()
            Get
                Return m_ver
            End Get
        End Property

        Public ReadOnly Property Diametro() As Double
            Get
                Return m_dia
            End Get
        End Property

    End Class

End Namespace
