''' <summary>
''' Falda: quote di misura, dalla più alta alla più bassa (fal(i)).
''' </summary>
Public Interface IGeoFalda

    ''' <summary>Numero di quote.</summary>
    ReadOnly Property Numero() As Integer
    ''' <summary>Quota i-ma.</summary>
    Default ReadOnly Property Item(ByVal i As Integer) As Double

End Interface
