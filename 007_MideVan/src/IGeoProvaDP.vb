''' <summary>
''' Prova penetrometrica dinamica (DP): colpi per quota.
''' </summary>
Public Interface IGeoProvaDP

    ''' <summary>Nome della prova.</summary>
    Property Nome() As String
    ''' <summary>Quota dell'i-mo sondaggio (è la proprietà predefinita: dp(i)).</summary>
    Default Property Z(ByVal i As Integer) As Double
    ''' <summary>Colpi dell'i-mo sondaggio.</summary>
    Property Ndp(ByVal i As Integer) As Double
    ''' <summary>Numero di sondaggi.</summary>
    Property NumeroSondaggi() As Integer
    ''' <summary>Dati dello strumento.</summary>
    ReadOnly Property DatiStrumento() As GeoDatiStrumentoDp
    ''' <summary>Trova l'intervallo di letture in cui ricade z.</summary>
    Function TrovaIntervallo(ByVal z As Double, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean

End Interface
