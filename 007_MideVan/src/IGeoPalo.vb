Partial Public Module Geo

    ''' <summary>
    ''' Palo: geometria, quote notevoli (pa(i)), diametri e allargamenti usati dal calcolo della portata.
    ''' </summary>
    Public Interface IGeoPalo

        ReadOnly Property P0() As G3dPunto
        ReadOnly Property P1() As G3dPunto
        ''' <summary>
        ''' QnNum counts the values read through the default indexer Qn, so callers loop i over that
        ''' range.
        ''' </summary>
        ReadOnly Property QnNum() As Integer
        Default ReadOnly Property Qn(ByVal i As Integer) As Double
        ReadOnly Property Lunghezza() As Double
        ReadOnly Property Tipo() As ModEsecPalo
        Function Diametro() As Double
        Function QbDiametro() As Double
        ''' <summary>
        ''' These take a MatCoordLim rather than a Double so that, where a quantity jumps, its
        ''' Posizione picks the value just above or just below; a plain Double converts implicitly
        ''' to an Esatta coordinate.
        ''' </summary>
        Function QsMatAttrito(ByVal s As MatCoordLim) As TipoMatAttrito
        Function QscDiametro(ByVal s As MatCoordLim) As Double
        Function QstDiametro(ByVal s As MatCoordLim) As Double
        Function PlDiametro(ByVal s As MatCoordLim) As Double
        ''' <summary>
        ''' QaacNum counts the entries read by QaacZ, QaacDi and QaacDe, which share index i; the
        ''' QaatNum group follows the same pattern.
        ''' </summary>
        ReadOnly Property QaacNum() As Integer
        Function QaacZ(ByVal i As Integer) As Double
        Function QaacDi(ByVal i As Integer) As Double
        Function QaacDe(ByVal i As Integer) As Double
        ReadOnly Property QaatNum() As Integer
        Function QaatZ(ByVal i As Integer) As Double
        Function QaatDi(ByVal i As Integer) As Double
        Function QaatDe(ByVal i As Integer) As Double
        Function Peso() As Double

    End Interface

End Module
