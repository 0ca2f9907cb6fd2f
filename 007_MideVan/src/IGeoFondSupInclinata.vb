''' <summary>
''' Fondazione superficiale ruotata: asse e angolo (gradi) della rotazione del piano di posa.
''' </summary>
Public Interface IGeoFondSupInclinata

    ReadOnly Property AngoloRotazione() As Double
    ReadOnly Property AsseRotazione() As G2d.AsseCartesiano

End Interface
