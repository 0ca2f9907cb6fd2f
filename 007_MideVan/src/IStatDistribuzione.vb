''' <summary>
''' Distribuzione statistica continua.
''' </summary>
Public Interface IStatDistribuzione

    ''' <summary>Valore medio.</summary>
    ReadOnly Property Media As Double
    ''' <summary>Scarto quadratico medio.</summary>
    ReadOnly Property ScartoQuadraticoMedio As Double
    ''' <summary>Densità di probabilità in x.</summary>
    Function DensitaProbabilita(ByVal x As Double) As Double

End Interface
