''' <summary>
''' Indici convenzionali per gli stili creati al volo, che non appartengono a una tabella degli
''' stili: Predefinito e' l'indice dello stile predefinito di ogni tabella (0), Automatico indica
''' uno stile calcolato fuori tabella (-1).
''' </summary>
Public NotInheritable Class CadStileBase

    Public Enum TipoMedoto As Integer
        Automatico = -1
        Predefinito = 0
    End Enum

    Private Sub New()
    End Sub

End Class
