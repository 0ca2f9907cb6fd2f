Namespace Global.MideVan.Model

    ''' <summary>
    ''' Indications for drawing a model: the base ones and which groups of elements to draw.
    ''' </summary>
    <Serializable()>
    Public Class IndicazioniDisegno
        Inherits IndicazioniBase

        ''' <summary>
        ''' Groups of elements of a drawing; they can be combined.
        ''' </summary>
        <Flags()>
        Public Enum ElementiDisegno
            Modello = 1
            Risultati = 2
            Testi = 4
            Tutti = Modello Or Risultati Or Testi
        End Enum

        Private m_ele As ElementiDisegno = ElementiDisegno.Tutti

        Public Sub New()
        End Sub

        Public Sub New(ByVal id As IndicazioniDisegno)
            MyBase.New(id)
            m_ele = id.m_ele
        End Sub

        ''' <summary>
        ''' Takes the base indications of a report (or of another drawing) and draws the given
        ''' elements; used for the pictures of the reports.
        ''' </summary>
        Public Sub New(ByVal ib As IndicazioniBase, ByVal ele As ElementiDisegno)
            MyBase.New(ib)
            m_ele = ele
        End Sub

        Public Property Elementi() As ElementiDisegno
            Get
                Return m_ele
            End Get
            Set(ByVal value As ElementiDisegno)
                m_ele = value
            End Set
        End Property

        Public Overrides Function Clone() As IndicazioniBase
            Return New IndicazioniDisegno(Me)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If Not MyBase.Equals(obj) OrElse Not TypeOf obj Is IndicazioniDisegno Then Return False
            Return m_ele = DirectCast(obj, IndicazioniDisegno).m_ele
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return MyBase.GetHashCode()
        End Function

    End Class

End Namespace
