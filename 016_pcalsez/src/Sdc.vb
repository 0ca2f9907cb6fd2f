Namespace Sdc

    ''' <summary>
    ''' Strain state of a section under its equilibrium strain plane (strains positive in
    ''' tension): Nulla when every strain is nil, Tutta_Tesa when none is a shortening,
    ''' Tutta_Compressa when none is a lengthening, Indefinito (of both signs, as in bending)
    ''' otherwise and before the state is worked out.
    ''' </summary>
    Public Enum StatoDefoSezione
        Indefinito
        Nulla
        Tutta_Tesa
        Tutta_Compressa
    End Enum

    ''' <summary>
    ''' Where the neutral axis (the line of nil strain) lies: Interno when it crosses the
    ''' section, Esterno when it lies outside it, Indefinito when the strain is uniform and there
    ''' is no axis, or before it is worked out.
    ''' </summary>
    Public Enum StatoAsseNeutro
        Indefinito
        Interno
        Esterno
    End Enum

End Namespace
