Namespace Global.MideVan.Model

    ''' <summary>
    ''' Indications for the report of a model: the base ones, the pictures and the text styles of
    ''' paragraphs, tables and picture captions. The defaults are those of the programs' global
    ''' report parameters.
    ''' </summary>
    <Serializable()>
    Public Class IndicazioniRelazione
        Inherits IndicazioniBase

        ''' <summary>
        ''' Defaults for a new instance. The parameterless constructor keeps them, and the base part
        ''' starts from the Predefinito unit convention and unit system.
        ''' </summary>
        Private m_insimg As Boolean = True
        Private m_piximg As Integer = 800
        ''' <summary>
        ''' Width and height limits are kept in separate fields, 16.5 and 10.0 cm by default, and
        ''' each is set on its own.
        ''' </summary>
        Private m_maxlarimg As Double = 16.5
        Private m_maxaltimg As Double = 10.0
        Private m_imgall As RelStileImg.RelAllImmagine = RelStileImg.RelAllImmagine.Centro
        ''' <summary>
        ''' Caption and table text default to height 8 and paragraph text to 12; each style keeps
        ''' its own height field.
        ''' </summary>
        Private m_imgalt As Integer = 8
        ''' <summary>
        ''' Captions, paragraphs and tables each keep their own font name, all Times New Roman by
        ''' default, so setting one leaves the other two unchanged.
        ''' </summary>
        Private m_imgfont As String = "Times New Roman"
        Private m_parall As RelStilePar.RelAllTesto = RelStilePar.RelAllTesto.Sinistra
        Private m_paralt As Integer = 12
        Private m_parfont As String = "Times New Roman"
        Private m_taball As RelStileTab.RelAllTabella = RelStileTab.RelAllTabella.Centro
        Private m_tabalt As Integer = 8
        Private m_tabfont As String = "Times New Roman"

        ''' <summary>
        ''' No fields are set here, so every value comes from the field initializers above and the
        ''' base defaults.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies each field one by one. A field added to this class must also be copied here and
        ''' compared in Equals, or clones and comparisons will ignore it.
        ''' </summary>
        Public Sub New(ByVal ir As IndicazioniRelazione)
            ' The base constructor copies the unit convention and unit system before the report
            ' fields are copied.
            MyBase.New(ir)
            m_insimg = ir.m_insimg
            m_piximg = ir.m_piximg
            m_maxlarimg = ir.m_maxlarimg
            m_maxaltimg = ir.m_maxaltimg
            m_imgall = ir.m_imgall
            m_imgalt = ir.m_imgalt
            m_imgfont = ir.m_imgfont
            m_parall = ir.m_parall
            m_paralt = ir.m_paralt
            m_parfont = ir.m_parfont
            m_taball = ir.m_taball
            m_tabalt = ir.m_tabalt
            m_tabfont = ir.m_tabfont
        End Sub

        Public Property InserisciImmagini() As Boolean
            Get
                Return m_insimg
            End Get
            Set(ByVal value As Boolean)
                m_insimg = value
            End Set
        End Property

        ''' <summary>
        ''' Largest side, in pixels, of the pictures drawn for the report.
        ''' </summary>
        Public Property PixelImmagini() As Integer
            Get
                Return m_piximg
            End Get
            Set(ByVal value As Integer)
                ' The setter stores any Integer as given, including zero or negative values; there
                ' is no range check.
                m_piximg = value
            End Set
        End Property

        ''' <summary>
        ''' Largest width of a picture in the report, in cm.
        ''' </summary>
        Public Property MaxLarghezzaImmagini() As Double
            Get
                Return m_maxlarimg
            End Get
            Set(ByVal value As Double)
                m_maxlarimg = value
            End Set
        End Property

        ''' <summary>
        ''' Largest height of a picture in the report, in cm.
        ''' </summary>
        Public Property MaxAltezzaImmagini() As Double
            Get
                Return m_maxaltimg
            End Get
            Set(ByVal value As Double)
                m_maxaltimg = value
            End Set
        End Property

        Public Property StiImgAllineamento() As RelStileImg.RelAllImmagine
            Get
                Return m_imgall
            End Get
            Set(ByVal value As RelStileImg.RelAllImmagine)
                m_imgall = value
            End Set
        End Property

        ''' <summary>
        ''' Like the other text heights, any Integer is stored without a range check.
        ''' </summary>
        Public Property StiImgAltezzaTesto() As Integer
            Get
                Return m_imgalt
            End Get
            Set(ByVal value As Integer)
                m_imgalt = value
            End Set
        End Property

        Public Property StiImgNomeFont() As String
            Get
                Return m_imgfont
            End Get
            Set(ByVal value As String)
                m_imgfont = value
            End Set
        End Property

        Public Property StiParAllineamento() As RelStilePar.RelAllTesto
            Get
                Return m_parall
            End Get
            Set(ByVal value As RelStilePar.RelAllTesto)
                m_parall = value
            End Set
        End Property

        Public Property StiParAltezzaTesto() As Integer
            Get
                Return m_paralt
            End Get
            Set(ByVal value As Integer)
                m_paralt = value
            End Set
        End Property

        Public Property StiParNomeFont() As String
            Get
                Return m_parfont
            End Get
            Set(ByVal value As String)
                m_parfont = value
            End Set
        End Property

        Public Property StiTabAllineamento() As RelStileTab.RelAllTabella
            Get
                Return m_taball
            End Get
            Set(ByVal value As RelStileTab.RelAllTabella)
                m_taball = value
            End Set
        End Property

        Public Property StiTabAltezzaTesto() As Integer
            Get
                Return m_tabalt
            End Get
            Set(ByVal value As Integer)
                m_tabalt = value
            End Set
        End Property

        Public Property StiTabNomeFont() As String
            Get
                Return m_tabfont
            End Get
            Set(ByVal value As String)
                m_tabfont = value
            End Set
        End Property

        ''' <summary>
        ''' Builds the copy through the copy constructor, so it duplicates exactly the fields that
        ''' constructor copies. ICloneable.Clone on the base class reaches this override.
        ''' </summary>
        Public Overrides Function Clone() As IndicazioniBase
            Return New IndicazioniRelazione(Me)
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            ' MyBase.Equals already rejects Nothing, objects that are not IndicazioniBase, and
            ' differing units. The type test then rejects an IndicazioniDisegno whose base values
            ' match.
            If Not MyBase.Equals(obj) OrElse Not TypeOf obj Is IndicazioniRelazione Then Return False
            Dim ir As IndicazioniRelazione = DirectCast(obj, IndicazioniRelazione)
            ' Doubles are compared exactly, so 16.5 and a computed 16.4999999 count as different.
            ' Strings are compared with the = operator. AndAlso stops at the first field that
            ' differs.
            Return m_insimg = ir.m_insimg AndAlso m_piximg = ir.m_piximg AndAlso
                   m_maxlarimg = ir.m_maxlarimg AndAlso m_maxaltimg = ir.m_maxaltimg AndAlso
                   m_imgall = ir.m_imgall AndAlso m_imgalt = ir.m_imgalt AndAlso m_imgfont = ir.m_imgfont AndAlso
                   m_parall = ir.m_parall AndAlso m_paralt = ir.m_paralt AndAlso m_parfont = ir.m_parfont AndAlso
                   m_taball = ir.m_taball AndAlso m_tabalt = ir.m_tabalt AndAlso m_tabfont = ir.m_tabfont
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return MyBase.GetHashCode()
        End Function

    End Class

End Namespace
