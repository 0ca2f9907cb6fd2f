' Sdc is a namespace (not a module) so that it merges with the Sdc namespace of p_calsez in the
' programs that import both.
Namespace Sdc

''' <summary>
''' Grandezze comuni delle sollecitazioni (terne e sestetti, <see cref="SdcTernaSol"/>,
''' <see cref="SdcSestettoSol"/>); i membri sono accessibili come Sdc.Nome.
''' </summary>
Public Module SdcComuni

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

    ''' <summary>
    ''' Tensioni normali su una sezione rettangolare b x h non reagente a trazione (ad esempio la
    ''' base di una fondazione), con sforzo normale n (negativo se di compressione, come lo passano
    ''' i modelli di fondazione e di muro) e momento m attorno al baricentro: la risultante cade in
    ''' s = -m/n (ascisse dal baricentro lungo h). Restituisce gli estremi della parte compressa,
    ''' x0 &lt; x1, con le tensioni s0 e s1 (negative di compressione), tra le quali la tensione
    ''' varia linearmente. Sezione tutta compressa (|m/n| &lt;= h/6): n/(b h) +/- 6 m/(b h²) ai
    ''' bordi -h/2 e +h/2; altrimenti parzializzata: la zona compressa è lunga c = 3 (h/2 - |m/n|),
    ''' con tensione 2 n / (b c) sul bordo dalla parte della risultante e zero all'altro estremo.
    ''' Falso (tensioni indeterminate) se n non comprime, se b o h non sono positivi o se la
    ''' risultante cade fuori dalla sezione.
    ''' </summary>
    Public Function CalcolaSigmaSezRettaParz(ByVal b As Double, ByVal h As Double, ByVal n As Double, ByVal m As Double,
                                             ByRef x0 As Double, ByRef s0 As Double, ByRef x1 As Double, ByRef s1 As Double) As Boolean
        x0 = 0 : s0 = 0 : x1 = 0 : s1 = 0
        If Not (b > 0 AndAlso h > 0 AndAlso n < 0) Then Return False
        Dim e As Double = -m / n
        If Math.Abs(e) >= h / 2 Then Return False
        If Math.Abs(e) <= h / 6 Then
            x0 = -h / 2 : x1 = h / 2
            s0 = n / (b * h) + 6 * m / (b * h * h)
            s1 = n / (b * h) - 6 * m / (b * h * h)
        Else
            Dim c As Double = 3 * (h / 2 - Math.Abs(e))
            Dim smax As Double = 2 * n / (b * c)
            If e > 0 Then
                x0 = h / 2 - c : s0 = 0
                x1 = h / 2 : s1 = smax
            Else
                x0 = -h / 2 : s0 = smax
                x1 = -h / 2 + c : s1 = 0
            End If
        End If
        Return True
    End Function

End Module

End Namespace
