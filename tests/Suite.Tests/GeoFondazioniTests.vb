Imports Xunit
Imports MideVan

''' <summary>A rectangular footing as the footing program hands it to the core (no walls; base level unless Ang is set).</summary>
Friend Class PlintoProva
    Implements IGeoFondSupRettangolare
    Public Property C As G3dPunto
    Public Property Bx As Double
    Public Property By As Double
    Public Property Ang As Double
    Public Property Asse As G2d.AsseCartesiano = G2d.AsseCartesiano.AsseX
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
            Return Ang
        End Get
    End Property
    Public ReadOnly Property AsseRotazione As G2d.AsseCartesiano Implements IGeoFondSupInclinata.AsseRotazione
        Get
            Return Asse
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


    Private Shared Function Fi(gradi As Double) As Double
        Return gradi * Math.PI / 180.0
    End Function

    ''' <summary>Layered soil as the footing program builds it (one layer, 20 thick, ground at 0).</summary>
    Private Shared Function Terreno(coe As Double, fi As Double, su As Double) As GeoStrPiana2d
        Dim st As New GeoStrPiana2d()
        st.StrAggiungi("terreno", coe, fi, 18, 20)
        st(0).Terra.Su(0) = su
        Return st
    End Function

    Private Shared Function Caso(sol As SdcSestettoSol) As GeoDatiFondSupCasoCarico
        Dim cas As New GeoDatiFondSupCasoCarico()
        cas.SolNumero = 1
        cas.SolValore(0) = sol
        cas.SolPunto = New G3dPunto(0, 0, -1)
        Return cas
    End Function

    ''' <summary>The drained checks of pl on so under the one case N = 1000 down.</summary>
    Private Shared Function Drenata(pl As PlintoProva, so As IGeoSondaggioVerticale, opz As GeoFondSup.OpzCalcolo) As GeoDatiFondSupVerDrenRett
        Return GeoFondSup.CalcolaVerificheDrenate(pl, so, {Caso(New SdcSestettoSol With {.NorZ = -1000})}, opz, New ErrAscoltaEccezione())(0)
    End Function

    <Fact>
    Public Sub DrainedChecksOfARectangularFooting()
        ' Sand phi 30, c' 0, gamma 18 under a 2 x 3 footing laid 1 below ground, N = 1000, then H = 200 along B.
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3}
        Dim ver As GeoDatiFondSupVerDrenRett() = GeoFondSup.CalcolaVerificheDrenate(pl, Terreno(0, 30, 0).SondaggioVerticale(),
            {Caso(New SdcSestettoSol With {.NorZ = -1000}), Caso(New SdcSestettoSol With {.NorZ = -1000, .NorX = 200})},
            New GeoFondSup.OpzCalcolo(), New ErrAscoltaEccezione())
        Assert.Equal(2, ver.Length)
        Dim cp As GeoDatiFondSupCapPortDrenata = ver(0).DatiCapPort(0)
        Assert.True(cp.CalcoloEseguitoCorrettamente)
        ' Nq = e^(pi tan phi) tan²(45 + phi/2), Nc = (Nq - 1) cot phi, Ng = 2 (Nq + 1) tan phi.
        Dim nq As Double = Math.Exp(Math.PI * Math.Tan(Fi(30))) * Math.Tan(Fi(60)) ^ 2
        Assert.Equal(nq, cp.CoefNq, 9)
        Assert.Equal((nq - 1) / Math.Tan(Fi(30)), cp.CoefNc, 9)
        Assert.Equal(2 * (nq + 1) * Math.Tan(Fi(30)), cp.CoefNg, 9)
        ' Shape 1 + 0.1 Kp B/L, depth 1 + 2 tan phi (1 - sin phi)² D/B, side load gamma D.
        Dim sq As Double = 1 + 0.1 * 3.0 * 2.0 / 3.0
        Dim dq As Double = 1 + 2 * Math.Tan(Fi(30)) * 0.25 * 0.5
        Assert.Equal(sq, cp.CoefSq, 9)
        Assert.Equal(dq, cp.CoefDq, 9)
        Assert.Equal(18.0, cp.PresQ1, 9)
        Dim qlim As Double = 18 * nq * sq * dq + 0.5 * 18 * 2 * cp.CoefNg * sq
        Assert.Equal(qlim, cp.PresQlim, 6)
        Assert.Equal(1000.0 / 6.0, cp.PresQapp, 9)
        Assert.Equal(qlim / (1000.0 / 6.0), cp.VerFs, 6)
        Assert.True(cp.VerOk)

        ' The side load tilts the resultant: Vesic iq = (1 - H/N)^m, ig = (1 - H/N)^(m+1), m = (2 + B/L)/(1 + B/L).
        Dim ci As GeoDatiFondSupCapPortDrenata = ver(1).DatiCapPort(0)
        Dim m As Double = (2 + 2.0 / 3.0) / (1 + 2.0 / 3.0)
        Assert.Equal(0.8 ^ m, ci.CoefIbq, 9)
        Assert.Equal(0.8 ^ (m + 1), ci.CoefIbg, 9)
        Assert.Equal(1.0, ci.CoefIlq, 9)
        Assert.True(ci.PresQlim < cp.PresQlim)
        ' Sliding: N tan(0.75 phi) against H; with no side load the factor is 1.
        Dim rs As GeoDatiFondSupResScorDrenata = ver(1).DatiResScor(0)
        Assert.Equal(1000 * Math.Tan(Fi(22.5)) / 200, rs.VerFs, 9)
        Assert.True(rs.VerOk)
        Assert.Equal(1.0, ver(0).DatiResScor(0).VerFs)
    End Sub

    <Fact>
    Public Sub DrainedCapacityTakesTheMethodsOfTheOptions()
        ' The same footing with the "Meyerhof" button of the calculation options: Ng = (Nq - 1) tan(1.4 phi),
        ' depth 1 + 0.1 tan(45 + phi/2) D/B; no factor for Nc gives a null Nc, as the report says.
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3}
        Dim opz As New GeoFondSup.OpzCalcolo()
        opz.McCapPorDren.ImpostaMeyerhof()
        opz.McCapPorDren.McNc = Geo.MCalFondSupFattoreNc.Nessuno
        Dim cp As GeoDatiFondSupCapPortDrenata = Drenata(pl, Terreno(0, 30, 0).SondaggioVerticale(), opz).DatiCapPort(0)
        Dim nq As Double = Math.Exp(Math.PI * Math.Tan(Fi(30))) * Math.Tan(Fi(60)) ^ 2
        Assert.Equal((nq - 1) * Math.Tan(Fi(42)), cp.CoefNg, 9)
        Assert.Equal(0.0, cp.CoefNc)
        Assert.Equal(1 + 0.1 * Math.Tan(Fi(60)) * 0.5, cp.CoefDq, 9)
    End Sub

    <Fact>
    Public Sub WaterTableLightensTheWedgeOfTheDrainedCapacity()
        ' The same footing with the water table at ground level (gamma_w 10): the wedge lies under water
        ' and its soil counts with the lightened weight 18 - 10 in the N-gamma term (it counted 18).
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3}
        Dim st As GeoStrPiana2d = Terreno(0, 30, 0)
        st.FalAggiungi(20)
        st.Falda(0).Fluido.Gw = 10
        Dim cp As GeoDatiFondSupCapPortDrenata = Drenata(pl, st.SondaggioVerticale(), New GeoFondSup.OpzCalcolo()).DatiCapPort(0)
        Assert.Equal(8.0, cp.TerG1Medio, 9)
        Assert.Equal(0.5 * 8 * 2 * cp.CoefNg * cp.CoefSg, cp.PresQlimg, 9)
    End Sub

    <Fact>
    Public Sub UndrainedChecksOnAnEccentricLoad()
        ' Clay su 50 under the same footing; then a moment 200 about y moves N = 1000 by e = 0.2 along B.
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3}
        Dim ver As GeoDatiFondSupVerNonDrenRett() = GeoFondSup.CalcolaVerificheNonDrenate(pl, Terreno(0, 0, 50).SondaggioVerticale(),
            {Caso(New SdcSestettoSol With {.NorZ = -1000}), Caso(New SdcSestettoSol With {.NorZ = -1000, .MomY = 200})},
            New GeoFondSup.OpzCalcolo(), New ErrAscoltaEccezione())
        Dim cp As GeoDatiFondSupCapPortNonDrenata = ver(0).DatiCapPort(0)
        ' qlim = su (pi + 2) (1 + 0.2 B/L) (1 + 0.4 D/B) + gamma D.
        Assert.Equal(50.0, cp.TerSuMedio, 9)
        Assert.Equal(Math.PI + 2, cp.CoefNc, 9)
        Assert.Equal(50 * (Math.PI + 2) * (1 + 0.2 * 2 / 3) * 1.2 + 18, cp.PresQlim, 6)
        Assert.Equal(1000.0 / 6.0, cp.PresQapp, 9)
        ' With e = 0.2 the base counts as B' = B - 2e = 1.6.
        Dim ce As GeoDatiFondSupCapPortNonDrenata = ver(1).DatiCapPort(0)
        Assert.Equal(1.6 * 3, ce.PresArea, 9)
        Assert.Equal(1000 / 4.8, ce.PresQapp, 9)
        Assert.Equal(50 * (Math.PI + 2) * (1 + 0.2 * 1.6 / 3) * (1 + 0.4 / 1.6) + 18, ce.PresQlim, 6)
    End Sub

    <Fact>
    Public Sub UndrainedSlidingOfATiltedBaseTakesTheMeanSu()
        ' Clay c' 0, su 50 under the 2 x 3 footing with its base tilted 10 degrees: the base spans
        ' a height, so su is averaged over it; the mean is su, not the c' of the layer.
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3, .Ang = 10}
        Dim ver As GeoDatiFondSupVerNonDrenRett() = GeoFondSup.CalcolaVerificheNonDrenate(pl, Terreno(0, 0, 50).SondaggioVerticale(),
            {Caso(New SdcSestettoSol With {.NorZ = -1000, .NorX = 200})}, New GeoFondSup.OpzCalcolo(), New ErrAscoltaEccezione())
        Assert.Equal(50.0, ver(0).DatiResScor(0).TerSuMedio, 9)
    End Sub

    <Fact>
    Public Sub TiltedBaseTakesTheLoadInItsOwnPlane()
        ' The 2 x 3 footing with its base tilted 10 degrees about X (DorriLin's "Asse X"): the base
        ' rises along y, so N = 1000 splits into N cos 10 across the base and N sin 10 along its y side.
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3, .Ang = 10}
        Dim sol As SdcSestettoSol = Drenata(pl, Terreno(0, 30, 0).SondaggioVerticale(), New GeoFondSup.OpzCalcolo())(0).Sollecitazioni
        Assert.Equal(-1000 * Math.Cos(Fi(10)), sol.NorZ, 9)
        Assert.Equal(-1000 * Math.Sin(Fi(10)), sol.NorY, 9)
        Assert.Equal(0.0, sol.NorX, 9)
        ' About Y the base falls along x: the shear lies along x.
        pl.Asse = G2d.AsseCartesiano.AsseY
        sol = Drenata(pl, Terreno(0, 30, 0).SondaggioVerticale(), New GeoFondSup.OpzCalcolo())(0).Sollecitazioni
        Assert.Equal(1000 * Math.Sin(Fi(10)), sol.NorX, 9)
        Assert.Equal(0.0, sol.NorY, 9)
    End Sub

    <Fact>
    Public Sub GroundSlopeCountsAcrossTheBase()
        ' Ground falling 10 degrees along x, across B (2, along x) of the 2 x 3 footing: Brinch Hansen
        ' gq = (1 - 0.5 tan 10)^5; falling along y, along L, it leaves the capacity alone (as a circle
        ' takes the slope along its B).
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3}
        Dim opz As New GeoFondSup.OpzCalcolo() With {.InclinazionePianoCampagnaY = 10}
        opz.McCapPorDren.McInclinazioneTerreno = Geo.MCalFondSupFattoriIncliTer.BrinchHansen
        Dim cp As GeoDatiFondSupCapPortDrenata = Drenata(pl, Terreno(0, 30, 0).SondaggioVerticale(), opz).DatiCapPort(0)
        Assert.Equal((1 - 0.5 * Math.Tan(Fi(10))) ^ 5, cp.CoefGq, 9)
        opz.InclinazionePianoCampagnaY = 0
        opz.InclinazionePianoCampagnaX = 10
        cp = Drenata(pl, Terreno(0, 30, 0).SondaggioVerticale(), opz).DatiCapPort(0)
        Assert.Equal(1.0, cp.CoefGq, 9)
    End Sub

    <Fact>
    Public Sub UndrainedReportWritesTheEffectiveAreaAsAPlainNumber()
        ' The report of the undrained checks (DorriLin's report tab) writes the effective area of
        ' each case as a number with no unit; it used to stop at "Unità di misura sconosciuta".
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3}
        Dim casi As GeoDatiFondSupCasoCarico() = {Caso(New SdcSestettoSol With {.NorZ = -1000, .MomY = 200})}
        Dim so As IGeoSondaggioVerticale = Terreno(0, 0, 50).SondaggioVerticale()
        Dim ver As GeoDatiFondSupVerNonDrenRett() = GeoFondSup.CalcolaVerificheNonDrenate(pl, so, casi, New GeoFondSup.OpzCalcolo(), New ErrAscoltaEccezione())
        Dim rel As New RelEInsElementi()
        GeoFondSup.RelazioneVerificheNonDrenate(pl, so, casi, New GeoFondSup.OpzCalcolo(), ver, New GeoFondSup.OpzRelazione(rel))
        Dim ele As New List(Of IRelElemento)
        For i As Integer = 0 To rel.Numero - 1
            ele.Add(rel.Leggi(i))
        Next
        Dim txt As New RelScrTxtFile
        txt.AvviaNuovo(IO.Path.Combine(TestRoot.Make(), "temp", "fondsup"))
        Dim s As IRelScrittore = txt
        Dim ops As New RelOpzScrittore
        s.PreparaStili(New RelInsStili, ops)
        s.ApriCorpo(ops)
        For Each e As IRelElemento In ele
            e.Esegui(s, New RelOpzRelazione, ops)
        Next
        s.ChiudiCorpo(ops)
        ' A = B' L = (2 - 2 x 0.2) x 3 = 4.8, shown rounded as the table's other numbers.
        Dim righe As String() = IO.File.ReadAllLines(txt.FileNomeCompleto)
        Dim k As Integer = Array.FindIndex(righe, Function(r) r.StartsWith("|Caso|gammaR;v|qlim [daN/cm2]|A |Rd [daN]|"))
        Assert.True(k > 0)
        Assert.StartsWith("|1-1 | -      |373.63        |5 |", righe(k + 1))
    End Sub

    <Fact>
    Public Sub ReportHeadsStressesAndForcesWithTheirUnits()
        ' The soil table heads c' and su with the stress unit (they read [cm2]), the bearing capacity
        ' summary heads Ed and Rd with the force unit (they read [cm]).
        Dim pl As New PlintoProva With {.C = New G3dPunto(0, 0, -1), .Bx = 2, .By = 3}
        Dim casi As GeoDatiFondSupCasoCarico() = {Caso(New SdcSestettoSol With {.NorZ = -1000})}
        Dim so As IGeoSondaggioVerticale = Terreno(0, 30, 50).SondaggioVerticale()
        Dim opz As New GeoFondSup.OpzCalcolo()
        Dim cd As GeoDatiFondSupCapPortDrenata = GeoFondSup.CalcolaVerificheDrenate(pl, so, casi, opz, New ErrAscoltaEccezione())(0).DatiCapPort(0)
        Dim cn As GeoDatiFondSupCapPortNonDrenata = GeoFondSup.CalcolaVerificheNonDrenate(pl, so, casi, opz, New ErrAscoltaEccezione())(0).DatiCapPort(0)
        Dim rel As New RelEInsElementi()
        GeoFondSup.DescrizioneTerreno(so, New GeoFondSup.OpzRelazione(rel), Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato)
        Dim ter As RelETabella = DirectCast(rel(0), RelETabella)
        Assert.Equal("c' [daN/cm2]", GeoMassiTests.Testo(ter.Cella(1, 6)))
        Assert.Equal("su [daN/cm2]", GeoMassiTests.Testo(ter.Cella(1, 8)))
        GeoFondSup.DescrizioneRisultatiRiassunti(casi, {New GeoDatiFondSupCapPortDrenata() {cd}}, {New GeoDatiFondSupCapPortNonDrenata() {cn}},
                                                 opz, New GeoFondSup.OpzRelazione(rel), False)
        Dim ria As RelETabella = DirectCast(rel(rel.Numero - 1), RelETabella)
        Assert.Equal("Ed [daN]", GeoMassiTests.Testo(ria.Cella(1, 1)))
        Assert.Equal("Rd [daN]", GeoMassiTests.Testo(ria.Cella(1, 5)))
    End Sub

    <Fact>
    Public Sub OverturningTakesTheWeakerEdge()
        ' N = 100 down at the centre of a 2 wide base, H = 20 at height 1: about the far edge
        ' the overturning moment is 20, the stabilising one 100 (divided by gamma_R).
        Dim sol As New SdcSestettoSol With {.NorZ = -100, .NorX = 20}
        Dim mrib, msta As Double
        Geo.EquilibrioRibaltamento(sol, New G3dPunto(0, 0, 1), G3dVettore.VersoreJy, New G3dPunto(1, 0, 0), New G3dPunto(-1, 0, 0), Nothing, mrib, msta)
        Assert.Equal(20.0, mrib, 9)
        Assert.Equal(100.0, msta, 9)
        Dim fs As New Geo.FsEquIdr With {.GammaRequ = 1.25}
        Geo.EquilibrioRibaltamento(sol, New G3dPunto(0, 0, 1), G3dVettore.VersoreJy, New G3dPunto(1, 0, 0), New G3dPunto(-1, 0, 0), fs, mrib, msta)
        Assert.Equal(20.0, mrib, 9)
        Assert.Equal(80.0, msta, 9)
        ' H = 20 backwards with N at x = 0.5: about the near edge 20 against 150.
        Dim sol2 As New SdcSestettoSol With {.NorZ = -100, .NorX = -20}
        Geo.EquilibrioRibaltamento(sol2, New G3dPunto(0.5, 0, 1), G3dVettore.VersoreJy, New G3dPunto(1, 0, 0), New G3dPunto(-1, 0, 0), Nothing, mrib, msta)
        Assert.Equal(20.0, mrib, 9)
        Assert.Equal(150.0, msta, 9)
    End Sub

    <Fact>
    Public Sub WallBaseBearingCapacityAndItsLimit()
        ' As the wall program checks its base: B 2, long wall, D 1, phi 30, c 0, gamma 18, q 18, N 500, M 100.
        Dim qapp, qlim As Double
        Geo.QlimBrinchHansen(2, 100, 1, 0, 0, 30, 0, 18, 18, 500, 100, 0, qapp, qlim)
        Dim b As Double = 2 - 2 * 0.2
        Assert.Equal(500 / (100 * b), qapp, 9)
        Dim nq As Double = Math.Exp(Math.PI * Math.Tan(Fi(30))) * Math.Tan(Fi(60)) ^ 2
        Dim ng As Double = 2 * (nq + 1) * Math.Tan(Fi(30))
        Dim sq As Double = 1 + 0.1 * 3 * b / 100
        Dim dq As Double = 1 + 2 * Math.Tan(Fi(30)) * 0.25 * (1 / b)
        Assert.Equal(0.5 * 18 * b * ng * sq + 18 * nq * sq * dq, qlim, 6)
        ' A resultant outside the base leaves nothing to bear.
        Geo.QlimBrinchHansen(2, 100, 1, 0, 0, 30, 0, 18, 18, 500, 600, 0, qapp, qlim)
        Assert.Equal(0.0, qapp)
        Assert.Equal(0.0, qlim)
        ' Undrained: su Nc sc dc + q; outside the base the pressure is infinite.
        Geo.QlimNonDren(2, 100, 1, 0, 0, 50, 18, 18, 500, 0, 0, qapp, qlim)
        Assert.Equal(50 * (Math.PI + 2) * (1 + 0.2 * 2 / 100) * 1.2 + 18, qlim, 6)
        Geo.QlimNonDren(2, 100, 1, 0, 0, 50, 18, 18, 500, 600, 0, qapp, qlim)
        Assert.Equal(Double.PositiveInfinity, qapp)
        Assert.Equal(0.0, qlim)
    End Sub

End Class
