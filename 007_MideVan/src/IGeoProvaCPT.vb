''' <summary>
''' Prova penetrometrica statica (CPT/CPTU): letture per quota, come le usano interpretazione e pali.
''' </summary>
Public Interface IGeoProvaCPT

    ''' <summary>Nome della prova.</summary>
    Property Nome() As String
    ''' <summary>Quota dell'i-mo sondaggio (è la proprietà predefinita: cpt(i)).</summary>
    Default Property Z(ByVal i As Integer) As Double
    ''' <summary>Resistenza alla punta dell'i-mo sondaggio.</summary>
    Property Qc(ByVal i As Integer) As Double
    ''' <summary>Resistenza laterale dell'i-mo sondaggio.</summary>
    Property Fs(ByVal i As Integer) As Double
    ''' <summary>Pressione interstiziale u1.</summary>
    Property U1(ByVal i As Integer) As Double
    ''' <summary>Pressione interstiziale u2.</summary>
    Property U2(ByVal i As Integer) As Double
    ''' <summary>Pressione interstiziale u3.</summary>
    Property U3(ByVal i As Integer) As Double
    ''' <summary>Numero di sondaggi.</summary>
    Property NumeroSondaggi() As Integer
    ''' <summary>Dati dello strumento.</summary>
    ReadOnly Property DatiStrumento() As GeoDatiStrumentoCpt
    ''' <summary>Trova l'intervallo di letture in cui ricade z.</summary>
    Function TrovaIntervallo(ByVal z As Double, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean

End Interface
