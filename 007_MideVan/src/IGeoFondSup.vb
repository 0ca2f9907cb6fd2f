''' <summary>
''' Fondazione superficiale: centro del piano di posa.
''' </summary>
Public Interface IGeoFondSup

    ReadOnly Property Centro() As G3dPunto

End Interface
