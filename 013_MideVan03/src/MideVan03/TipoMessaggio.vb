Namespace MideVan03
<CLSCompliant(True)> _
Public Enum TipoMessaggio
    ''' <summary>
    ''' Nessuno is zero, so an unassigned TipoMessaggio variable holds this value.
    ''' </summary>
    Nessuno = 0
    Informazione = 1
    Esclamazione = 2
    Avviso = 3
    Errore = 4
End Enum
End Namespace
