''' <summary>
''' Prova penetrometrica dinamica standard (SPT): colpi per quota.
''' </summary>
Public Interface IGeoProvaSPT

    ''' <summary>Nome della prova.</summary>
    Property Nome() As String
    ''' <summary>Quota dell'i-mo sondaggio (è la proprietà predefinita: spt(i)).</summary>
    Default Property Z(ByVal i As Integer) As Double
    ''' <summary>Colpi del primo tratto.</summary>
    Property N1(ByVal i As Integer) As Double
    ''' <summary>Colpi del secondo tratto.</summary>
    Property N2(ByVal i As Integer) As Double
    ''' <summary>Colpi del terzo tratto.</summary>
    Property N3(ByVal i As Integer) As Double
    ''' <summary>Numero di sondaggi.</summary>
    Property NumeroSondaggi() As Integer
    ''' <summary>Dati dello strumento.</summary>
    ReadOnly Property DatiStrumento() As GeoDatiStrumentoSpt
    ''' <summary>Trova l'intervallo di letture in cui ricade z.</summary>
    Function TrovaIntervallo(ByVal z As Double, ByRef i0 As Integer, ByRef i1 As Integer) As Boolean

End Interface
