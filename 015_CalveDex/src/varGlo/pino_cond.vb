Namespace varGlo
''' <summary>
''' Versione
''' </summary>
Module pino_cond

    ''' <summary>
    ''' The release is held as a string, so compare releases as numbers, not as text: "19" sorts
    ''' before "2".
    ''' </summary>
    Public Const RELEASE_CORRENTE = "19"

End Module
End Namespace
