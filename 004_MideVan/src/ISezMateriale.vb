''' <summary>
''' Materiale di una sezione: dati comuni a tutte le verifiche. NorDM16gen96 (DatiCls, DatiBarre,
''' DatiCavi, DatiAcc) lo implementa attraverso le interfacce di verifica che lo ereditano.
''' </summary>
Public Interface ISezMateriale

    ReadOnly Property Nome() As String
    ''' <summary>Modulo elastico</summary>
    ReadOnly Property ModEl() As Double
    ''' <summary>Peso per unità di volume</summary>
    ReadOnly Property PesoVol() As Double

End Interface

''' <summary>
''' Calcestruzzo per la verifica a momento e sforzo normale alle tensioni ammissibili
''' </summary>
Public Interface ISezVerMomNorClsTA
    Inherits ISezMateriale

    Sub DatiVerMomNorTA(ByRef ta As Double, ByRef modEl As Double)

End Interface

''' <summary>
''' Calcestruzzo per la verifica a momento e sforzo normale allo stato limite ultimo
''' (parabola-rettangolo: eps0, eps1 deformazioni, sig0 tensione di picco, espn esponente)
''' </summary>
Public Interface ISezVerMomNorClsSLU
    Inherits ISezMateriale

    Sub DatiVerMomNorSLU(ByRef eps0 As Double, ByRef eps1 As Double, ByRef sig0 As Double, ByRef espn As Double, ByRef modEl As Double)

End Interface

''' <summary>
''' Barre d'armatura per la verifica a momento e sforzo normale alle tensioni ammissibili
''' (_n coefficiente di omogeneizzazione)
''' </summary>
Public Interface ISezVerMomNorBarreTA
    Inherits ISezMateriale

    Sub DatiVerMomNorTA(ByRef ta As Double, ByRef modEl As Double, ByRef _n As Double)

End Interface

''' <summary>
''' Barre d'armatura per la verifica a momento e sforzo normale allo stato limite ultimo
''' (bilineare: eps0/sig0 snervamento, eps1/sig1 rottura)
''' </summary>
Public Interface ISezVerMomNorBarreSLU
    Inherits ISezMateriale

    Sub DatiVerMomNorSLU(ByRef eps0 As Double, ByRef sig0 As Double, ByRef eps1 As Double, ByRef sig1 As Double, ByRef modEl As Double)

End Interface

''' <summary>
''' Acciaio da precompressione per la verifica a momento e sforzo normale alle tensioni ammissibili
''' </summary>
Public Interface ISezVerMomNorPreTA
    Inherits ISezMateriale

    Sub DatiVerMomNorTA(ByRef ta As Double, ByRef modEl As Double, ByRef _n As Double)

End Interface

''' <summary>
''' Acciaio da precompressione per la verifica a momento e sforzo normale allo stato limite ultimo
''' </summary>
Public Interface ISezVerMomNorPreSLU
    Inherits ISezMateriale

    Sub DatiVerMomNorSLU(ByRef eps0 As Double, ByRef sig0 As Double, ByRef eps1 As Double, ByRef sig1 As Double, ByRef modEl As Double)

End Interface

''' <summary>
''' Acciaio da carpenteria per la verifica delle sezioni alle tensioni ammissibili
''' </summary>
Public Interface ISezVerAccTA
    Inherits ISezMateriale

    Sub DatiVerSezTA(ByRef ta As Double, ByRef modEl As Double, ByRef modG As Double)

End Interface

''' <summary>
''' Acciaio da carpenteria per la verifica delle sezioni allo stato limite ultimo
''' </summary>
Public Interface ISezVerAccSLU
    Inherits ISezMateriale

    Sub DatiVerSezSLU(ByRef fyd As Double, ByRef modEl As Double, ByRef modG As Double)

End Interface
