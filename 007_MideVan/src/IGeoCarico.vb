''' <summary>
''' Carico applicato al piano campagna: incremento di tensione verticale in un punto del terreno.
''' </summary>
Public Interface IGeoCarico
    Inherits ICloneable, IXmlConvertibile

    ''' <summary>Incremento di tensione verticale nel punto (x, y, z).</summary>
    Function TensDeltaSigmav(ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double

End Interface
