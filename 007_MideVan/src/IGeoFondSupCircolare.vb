''' <summary>
''' Fondazione superficiale circolare: raggio e parete laterale vista in una direzione.
''' </summary>
Public Interface IGeoFondSupCircolare
    Inherits IGeoFondSup

    ReadOnly Property Raggio() As Double
    Function Parete(ByVal dir As G3dVettore) As G3dFacciaRett()

End Interface
