Partial Public Module Geo

    ''' <summary>
    ''' Origine del numero di curve usato dal calcolo della portata di base con area di base
    ''' (argomento mnc di GeoPaloMetQb.CalcolaQbConAreaBase1): CdcLungPrc prende una curva per
    ''' ogni prova SPT lungo il palo.
    ''' </summary>
    Public Enum CondCarHZ As Integer
        CdcLungPrc = 3
    End Enum

End Module
