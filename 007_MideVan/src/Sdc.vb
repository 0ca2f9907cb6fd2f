''' <summary>
''' Grandezze comuni delle sollecitazioni (terne e sestetti, <see cref="SdcTernaSol"/>,
''' <see cref="SdcSestettoSol"/>).
''' </summary>
Public Module Sdc

    ''' <summary>Componente di una terna di sollecitazione piana.</summary>
    Public Enum CarSol2d
        ''' <summary>Sforzo normale.</summary>
        Normale = 0
        ''' <summary>Taglio.</summary>
        Taglio = 1
        ''' <summary>Momento flettente.</summary>
        Momento = 2
    End Enum

    ''' <summary>Componente di un sestetto di sollecitazione spaziale.</summary>
    Public Enum CarSol3d
        Tx = 0
        Ty = 1
        Nz = 2
        Mx = 3
        My = 4
        Mz = 5
    End Enum

End Module
