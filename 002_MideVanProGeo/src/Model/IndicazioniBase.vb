Namespace Global.MideVan.Model

    ''' <summary>
    ''' Indications shared by drawings and reports of a model: the unit conventions and the unit
    ''' system in which measures are written.
    ''' </summary>
    <Serializable()>
    Public MustInherit Class IndicazioniBase
        Implements ICloneable

        Private m_umc As UMisConvenzioni = UMisConvenzioni.Predefinito
        Private m_ums As UMisSistema = UMisSistema.Predefinito

        Protected Sub New()
        End Sub

        Protected Sub New(ByVal ib As IndicazioniBase)
            m_umc = ib.m_umc
            m_ums = ib.m_ums
        End Sub

        Public Property UMConvenzioni() As UMisConvenzioni
            Get
                Return m_umc
            End Get
            Set(ByVal value As UMisConvenzioni)
                m_umc = value
            End Set
        End Property

        Public Property UMSistema() As UMisSistema
            Get
                Return m_ums
            End Get
            Set(ByVal value As UMisSistema)
                m_ums = value
            End Set
        End Property

        Public MustOverride Function Clone() As IndicazioniBase

        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            Return Clone()
        End Function

        ''' <summary>
        ''' The derived classes call this first and then compare their own fields.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing OrElse Not TypeOf obj Is IndicazioniBase Then Return False
            Dim ib As IndicazioniBase = DirectCast(obj, IndicazioniBase)
            Return Object.Equals(m_umc, ib.m_umc) AndAlso Object.Equals(m_ums, ib.m_ums)
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return MyBase.GetHashCode()
        End Function

    End Class

End Namespace
