''' <summary>
''' Fondazione superficiale rettangolare: lati e pareti laterali.
''' </summary>
Public Interface IGeoFondSupRettangolare
    Inherits IGeoFondSup, IGeoFondSupInclinata

    ReadOnly Property LatoX() As Double
    ReadOnly Property LatoY() As Double
    Function PareteXNeg() As G3dFacciaRett()
    Function PareteXPos() As G3dFacciaRett()
    Function PareteYNeg() As G3dFacciaRett()
    Function PareteYPos() As G3dFacciaRett()

End Interface
