Imports Xunit
Imports MideVan

''' <summary>A rectangular footing as the footing program hands it to the core (no walls, level base).</summary>
Friend Class PlintoProva
    Implements IGeoFondSupRettangolare
    Public Property C As G3dPunto
    Public Property Bx As Double
    Public Property By As Double
    Public ReadOnly Property Centro As G3dPunto Implements IGeoFondSup.Centro
        Get
            Return C
        End Get
    End Property
    Public ReadOnly Property LatoX As Double Implements IGeoFondSupRettangolare.LatoX
        Get
            Return Bx
        End Get
    End Property
    Public ReadOnly Property LatoY As Double Implements IGeoFondSupRettangolare.LatoY
        Get
            Return By
        End Get
    End Property
    Public ReadOnly Property AngoloRotazione As Double Implements IGeoFondSupInclinata.AngoloRotazione
        Get
            Return 0
        End Get
    End Property
    Public ReadOnly Property AsseRotazione As G3d.AsseCartesiano Implements IGeoFondSupInclinata.AsseRotazione
        Get
            Return G3d.AsseCartesiano.AsseX
        End Get
    End Property
    Public Function PareteXNeg() As G3dFacciaRett() Implements IGeoFondSupRettangolare.PareteXNeg
        Return New G3dFacciaRett() {}
    End Function
    Public Function PareteXPos() As G3dFacciaRett() Implements IGeoFondSupRettangolare.PareteXPos
        Return New G3dFacciaRett() {}
    End Function
    Public Function PareteYNeg() As G3dFacciaRett() Implements IGeoFondSupRettangolare.PareteYNeg
        Return New G3dFacciaRett() {}
    End Function
    Public Function PareteYPos() As G3dFacciaRett() Implements IGeoFondSupRettangolare.PareteYPos
        Return New G3dFacciaRett() {}
    End Function
End Class

''' <summary>Shallow foundations (007): bearing capacity, sliding, overturning.</summary>
Public Class GeoFondazioniTests

    <Fact>
    Public Sub DrainedChecksOfARectangularFooting()
        ' Sand phi 30, c' 0, gamma 18 under a 2 x 3 footing laid 1 below ground, vertical load 1000.
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("sabbia", 0, 30, 18, 20)
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3}
        Dim cas As New GeoDatiFondSupCasoCarico()
        cas.SolNumero = 1
        cas.SolValore(0) = New SdcSestettoSol With {.NorZ = -1000}
        cas.SolPunto = New G3dPunto(0, 0, -1)
        Dim ver As GeoDatiFondSupVerDrenRett() = GeoFondSup.CalcolaVerificheDrenate(pl, st.SondaggioVerticale(), {cas}, New GeoFondSup.OpzCalcolo(), New ErrAscoltaEccezione())
        Dim cp As GeoDatiFondSupCapPortDrenata = ver(0).DatiCapPort(0)
        Console.WriteLine(String.Join(" ", cp.CalcoloEseguitoCorrettamente, cp.TerFiMedio, cp.TerG1Medio, cp.PresQ1, cp.CoefNq, cp.CoefNc, cp.CoefNg, cp.CoefSq, cp.CoefSg, cp.CoefDq, cp.PresQlim, cp.PresQapp, cp.PresArea, cp.VerFs))
        Dim rs As GeoDatiFondSupResScorDrenata = ver(0).DatiResScor(0)
        Console.WriteLine(String.Join(" ", rs.VerOk, rs.VerFs))
    End Sub

End Class
