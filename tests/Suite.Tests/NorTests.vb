Imports Xunit
Imports MideVan

''' <summary>Norm tables and material classes of the core (004), as the programs read them.</summary>
Public Class NorTests

    Private Shared Function Figlio(Of T As Control)(c As Control, nome As String) As T
        Return DirectCast(c.Controls.Find(nome, True).Single(), T)
    End Function

    ''' <summary>Types a value in a CtrNumero cell as the user does (its inner text box).</summary>
    Private Shared Sub Digita(c As Control, nome As String, testo As String)
        Figlio(Of TextBox)(Figlio(Of CtrNumero)(c, nome), "c_txt").Text = testo
    End Sub

    <Fact>
    Public Sub ConcreteClassPickedInPanelGivesNtc18Strengths()
        ' The NTC18 material panel (EstPrinera keeps a DatiCls per job) with C25/30 picked.
        Using p As New CtrNorNTC17gen18MatCls()
            Dim cambi As Integer = 0
            AddHandler p.ISDatoCambiato, Sub() cambi += 1
            Figlio(Of ComboBox)(p, "c_cla").SelectedIndex = 5
            Assert.Equal(1, cambi)
            Dim cls As NorNTC17gen18.DatiCls = p.ClsDati
            Assert.Equal(NorNTC17gen18.ClasseCLS.C_25_30, cls.Classe)
            Assert.Equal("C25/30", cls.Nome)
            ' Rck 30 MPa, fck = 0.83 Rck (daN/cm2).
            Assert.Equal(300.0, cls.Rck, 6)
            Assert.Equal(249.0, cls.Fck, 6)
            Assert.Equal(0.2, cls.Epsc2, 9)
            Assert.Equal(0.35, cls.Epscu, 9)
            ' fcd = acc fck / gc, fctm = 0.30 fck^(2/3), Ecm = 22000 (fcm/10)^0.3 (MPa).
            Assert.Equal(0.85 * 249.0 / 1.5, NorNTC17gen18.ClsFcd(cls.Fck), 6)
            Assert.Equal(10.0 * 0.3 * 24.9 ^ (2.0 / 3.0), NorNTC17gen18.ClsFctm(cls.Fck), 6)
            Assert.Equal(10.0 * 0.7 * 0.3 * 24.9 ^ (2.0 / 3.0), NorNTC17gen18.ClsFctk(cls.Fck), 6)
            Assert.Equal(10.0 * 22000.0 * (32.9 / 10.0) ^ 0.3, NorNTC17gen18.ClsEcm(cls.Fck), 3)

            ' Picking the same class again is no change; a custom class keeps the typed fck.
            Figlio(Of ComboBox)(p, "c_cla").SelectedIndex = 5
            Assert.Equal(1, cambi)
            Figlio(Of ComboBox)(p, "c_cla").SelectedIndex = 0
            Digita(p, "c_fck", "400")
            Assert.Equal(3, cambi)
            Assert.Equal(NorNTC17gen18.ClasseCLS.Personalizzato, cls.Classe)
            Assert.Equal(400.0, cls.Fck, 6)
            Assert.Equal(400.0 / 0.83, cls.Rck, 6)
            ' A non-positive strength is refused and leaves the data as it was.
            Digita(p, "c_fck", "-5")
            Assert.Equal(3, cambi)
            Assert.Equal(400.0, cls.Fck, 6)
        End Using
    End Sub

    <Fact>
    Public Sub HighStrengthConcreteUsesTheSecondFormulas()
        ' Above C50/60 (fck in MPa): fctm = 2.12 ln(1 + fcm/10), eps_c2 = 0.2 + 0.0085 (fck-50)^0.53,
        ' eps_c3 = 0.175 + 0.055 (fck-50)/40, eps_cu = 0.26 + 3.5 ((90-fck)/100)^4, eps_c4 = 0.2 eps_cu.
        Dim fck As Double = NorNTC17gen18.ClsFck(NorNTC17gen18.ClasseCLS.C_70_85)
        Dim f As Double = fck / 10.0
        Assert.Equal(70.55, f, 9)
        Assert.Equal(10.0 * 2.12 * Math.Log(1.0 + (f + 8.0) / 10.0), NorNTC17gen18.ClsFctm(fck), 6)
        Assert.Equal(0.2 + 0.0085 * (f - 50.0) ^ 0.53, NorNTC17gen18.ClsEpsc2(fck), 9)
        Assert.Equal(0.175 + 0.055 * (f - 50.0) / 40.0, NorNTC17gen18.ClsEpsc3(fck), 9)
        Dim ecu As Double = 0.26 + 3.5 * ((90.0 - f) / 100.0) ^ 4
        Assert.Equal(ecu, NorNTC17gen18.ClsEpscu(fck), 9)
        Assert.Equal(0.2 * ecu, NorNTC17gen18.ClsEpsc4(fck), 9)
        ' C50/60 itself still takes the ordinary values; C90/105 and above hold eps_cu at 0.26.
        Dim f50 As Double = NorNTC17gen18.ClsFck(NorNTC17gen18.ClasseCLS.C_50_60)
        Assert.Equal(10.0 * 0.3 * 49.8 ^ (2.0 / 3.0), NorNTC17gen18.ClsFctm(f50), 6)
        Assert.Equal(0.35, NorNTC17gen18.ClsEpscu(f50), 9)
        Assert.Equal(0.07, NorNTC17gen18.ClsEpsc4(f50), 9)
        Assert.Equal(0.26, NorNTC17gen18.ClsEpscu(NorNTC17gen18.ClsFck(NorNTC17gen18.ClasseCLS.C_90_105)), 9)
        ' G = E / 2(1 + nu): the cracked nu of 0 gives E / 2, a negative nu is taken as 0.2.
        Assert.Equal(300000.0 / 2.0, NorNTC17gen18.ClsG(300000.0, NorNTC17gen18.ClsNuFes), 6)
        Assert.Equal(300000.0 / 2.4, NorNTC17gen18.ClsG(300000.0, -1.0), 6)
        ' A custom class without data has no strength.
        Assert.Equal(0.0, NorNTC17gen18.ClsFck(NorNTC17gen18.ClasseCLS.Personalizzato))
    End Sub

    <Fact>
    Public Sub Ntc08ConcreteAndAllowableStresses()
        ' NTC 2008 keeps its own table (no C30/37) and switches to the high-strength formulas above 50 MPa.
        Assert.Equal(0.83 * 350, NorNTC14gen08.ClsFck(NorNTC14gen08.ClasseCLS.C_28_35), 9)
        Assert.Equal(10 * 0.3 * 50.0 ^ (2.0 / 3.0), NorNTC14gen08.ClsFctm(500), 9)
        Assert.Equal(10 * 2.12 * Math.Log(1 + 6.8), NorNTC14gen08.ClsFctm(600), 9)
        Assert.Equal(0.35, NorNTC14gen08.ClsEpscu(500), 9)
        Assert.Equal(0.26 + 3.5 * 0.2 ^ 4, NorNTC14gen08.ClsEpscu(700), 9)
        ' Allowable stresses (DM 1996 method): sigma_c = 60 + (Rck - 150)/4, tau_c0 = 4 + (Rck - 150)/75,
        ' tau_c1 = 14 + (Rck - 150)/35 (daN/cm2).
        Assert.Equal(85.0, NorNTC14gen08.ClsTensAmm(250), 9)
        Assert.Equal(4 + 100 / 75.0, NorNTC14gen08.ClsTauC0(250), 9)
        Assert.Equal(14 + 100 / 35.0, NorNTC14gen08.ClsTauC1(250), 9)
    End Sub

    <Fact>
    Public Sub BarSteelAndPrestressingClasses()
        ' A bar of class B450C with ft/fy 1.5: the table yield strength, ftk capped at 1.35 fyk.
        Dim bar As New NorNTC17gen18.DatiBar() With {.Classe = NorNTC17gen18.ClasseBar.B450C, .FtFyk = 1.5}
        Assert.Equal(4500.0, bar.Fyk, 9)
        Assert.Equal(4500.0 * 1.35, bar.Ftk(), 6)
        Assert.Equal(4500.0 / 1.15, bar.Fyd(), 6)
        ' ftk/fyk of B450C is held within 1.15 and 1.35; B450A is at least 1.05, with no upper bound.
        Assert.Equal(4500.0 * 1.15, NorNTC17gen18.BarFtk(4500.0, 1.0, NorNTC17gen18.ClasseBar.B450C), 6)
        Assert.Equal(4500.0 * 1.05, NorNTC17gen18.BarFtk(4500.0, 1.0, NorNTC17gen18.ClasseBar.B450A), 6)
        Assert.Equal(4500.0 * 1.5, NorNTC17gen18.BarFtk(4500.0, 1.5, NorNTC17gen18.ClasseBar.B450A), 6)
        Assert.Equal(0.9 * 7.5, NorNTC17gen18.BarEpsud(NorNTC17gen18.ClasseBar.B450C), 9)
        Assert.Equal(0.9 * 2.5, NorNTC17gen18.BarEpsud(NorNTC17gen18.ClasseBar.B450A), 9)
        Assert.Equal(100.0 * 4500.0 / 1.15 / 2000000.0, NorNTC17gen18.BarEpsyd(NorNTC17gen18.BarFyd(4500.0, NorNTC17gen18.BarGammas), 2000000.0), 9)

        ' Structural steel: fyk and ftk fall with the thickness (cm) past 40 mm; past 80 mm there is none.
        Dim s355 As NorNTC17gen18.ClasseAcc = NorNTC17gen18.ClasseAcc.UNI_EN_10025_2_S355
        Assert.Equal(3550.0, NorNTC17gen18.AccFyk(s355, 2.0), 9)
        Assert.Equal(3350.0, NorNTC17gen18.AccFyk(s355, 6.0), 9)
        Assert.Equal(0.0, NorNTC17gen18.AccFyk(s355, 9.0), 9)
        Assert.Equal(NorNTC17gen18.AccFtk(s355, NorNTC17gen18.SpessoreProfiloAcc.Da40a80mm), NorNTC17gen18.AccFtk(s355, 5.0), 9)
        Assert.Equal(NorNTC17gen18.TipoProfiloAcc.SezioneCava, NorNTC17gen18.AccTipoProfilo(NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S355H))
        Assert.Equal("UNI EN 10219-1", NorNTC17gen18.AccNomeNorma(NorNTC17gen18.ClasseAcc.UNI_EN_10219_1_S355H))

        ' Prestressing: strands fptk >= 1860 MPa, bars fpyk >= 800 MPa, eps_uk 3.5 %.
        Dim pre As New NorNTC17gen18.DatiPre()
        pre.Classe = NorNTC17gen18.ClassePre.Trefoli
        Assert.Equal(18600.0, pre.Fptk, 9)
        Assert.Equal("Trefoli", pre.Nome)
        Assert.Equal(8000.0, NorNTC17gen18.PreFpykMin(NorNTC17gen18.ClassePre.Barre), 9)
        Assert.Equal(0.9 * 3.5, NorNTC17gen18.PreEpsud(NorNTC17gen18.PreEpsukMin(NorNTC17gen18.ClassePre.Fili)), 9)
    End Sub

    <Fact>
    Public Sub PartialFactorTableEditedInItsPanel()
        ' NTC18 Table 6.2.II as its panel shows it: M1 all 1, M2 1.25 (tan phi, c'), 1.4 (cu), 1.25 (qu), 1 (gamma).
        Using p As New CtrNorNTC17gen18TabCap6p2pII()
            Dim t As NorNTC17gen18.TabellaCap6p2pII = p.TabDati
            Assert.Equal(1.25, Figlio(Of CtrNumero)(p, "c_m2_gfi").NumValore)
            Assert.Equal(1.25, Figlio(Of CtrNumero)(p, "c_m2_gcoe").NumValore)
            Assert.Equal(1.4, Figlio(Of CtrNumero)(p, "c_m2_gsu").NumValore)
            Assert.Equal(1.25, Figlio(Of CtrNumero)(p, "c_m2_gqu").NumValore)
            Assert.Equal(1.0, Figlio(Of CtrNumero)(p, "c_m2_ggt").NumValore)
            Assert.Equal(1.0, Figlio(Of CtrNumero)(p, "c_m1_gsu").NumValore)
            Dim cambi As Integer = 0
            AddHandler p.ISDatoCambiato, Sub() cambi += 1
            Digita(p, "c_m2_gsu", "2")
            Assert.Equal(1, cambi)
            Assert.Equal(2.0, t.GammaSu(NorNTC17gen18.ColonnaMateriale.M2))
            Assert.Equal(1.25, t.GammaCoe(NorNTC17gen18.ColonnaMateriale.M2))
            ' A factor of 0 or less is refused.
            Digita(p, "c_m2_gsu", "0")
            Assert.Equal(2.0, t.GammaSu(NorNTC17gen18.ColonnaMateriale.M2))

            ' A read-only table (the norm's own) refuses edits in the panel and in code.
            p.TabDati = New NorNTC17gen18.TabellaCap6p2pII(True)
            Digita(p, "c_m2_gfi", "3")
            Assert.Equal(1, cambi)
            Assert.Equal(1.25, p.TabDati(NorNTC17gen18.ColonnaMateriale.M2))
            Assert.Throws(Of NotSupportedException)(Sub() p.TabDati.GammaFi(NorNTC17gen18.ColonnaMateriale.M1) = 1.1)
            Assert.Throws(Of NotSupportedException)(Sub() p.TabDati.ImpostaValoriUnitari())
        End Using
        ' Unit factors leave every parameter as it is; the defaults come back on request.
        Dim u As New NorNTC17gen18.TabellaCap6p2pII()
        u.ImpostaValoriUnitari()
        Assert.Equal(1.0, u.GammaSu(NorNTC17gen18.ColonnaMateriale.M2))
        u.ImpostaValoriPredefiniti()
        Assert.Equal(1.4, u.GammaSu(NorNTC17gen18.ColonnaMateriale.M2))
    End Sub

    <Fact>
    Public Sub ActionAndResistanceFactorsOfTheNorms()
        ' NTC18 Table 6.2.I (EQU, A1 = STR, A2 = GEO) and Table 2.5.I (psi), as ModSuperFond reads them.
        Dim a As NorNTC17gen18.TabellaCap6p2pI = NorNTC17gen18.TabCap6p2pI
        Dim b As NorNTC17gen18.TabellaCap2p5pI = NorNTC17gen18.TabCap2p5pI
        Dim fav As NorNTC17gen18.TipoEffetto = NorNTC17gen18.TipoEffetto.Favorevole
        Dim sfa As NorNTC17gen18.TipoEffetto = NorNTC17gen18.TipoEffetto.Sfavorevole
        Assert.Equal(0.9, a(fav, NorNTC17gen18.TipoSLU.EQU))
        Assert.Equal(1.1, a(sfa, NorNTC17gen18.TipoSLU.EQU))
        Assert.Equal(1.3, a(sfa, NorNTC17gen18.TipoSLU.STR))
        Assert.Equal(1.0, a(sfa, NorNTC17gen18.TipoSLU.GEO))
        Assert.Equal(1.5, a.GammaG2(sfa, NorNTC17gen18.TipoSLU.STR))
        Assert.Equal(1.3, a.GammaG2(sfa, NorNTC17gen18.ColonnaAzione.A2))
        Assert.Equal(0.0, a.GammaQ(fav, NorNTC17gen18.ColonnaAzione.A1))
        Assert.Equal(1.5, a.GammaQ(sfa, NorNTC17gen18.ColonnaAzione.A1))
        Assert.Equal(1.3, a.GammaQ(sfa, NorNTC17gen18.TipoSLU.GEO))
        ' Each category reads its own row: B2 offices as B, C3 museums as C, E2 industry as E.
        Dim c As NorNTC17gen18.CategoriaCombinazione
        c = NorNTC17gen18.CategoriaCombinazione.CatAAmbientiResidenziali
        Assert.Equal({0.7, 0.5, 0.3}, {b(c), b.Psi1(c), b.Psi2(c)})
        c = NorNTC17gen18.CategoriaCombinazione.CatB2UfficiApertiAlPubblico
        Assert.Equal({0.7, 0.5, 0.3}, {b(c), b.Psi1(c), b.Psi2(c)})
        c = NorNTC17gen18.CategoriaCombinazione.CatC3MuseiOspedali
        Assert.Equal({0.7, 0.7, 0.6}, {b(c), b.Psi1(c), b.Psi2(c)})
        c = NorNTC17gen18.CategoriaCombinazione.CatE2AmbientiIndustriali
        Assert.Equal({1.0, 0.9, 0.8}, {b(c), b.Psi1(c), b.Psi2(c)})
        c = NorNTC17gen18.CategoriaCombinazione.CatHCopertureManutenzione
        Assert.Equal({0.0, 0.0, 0.0}, {b(c), b.Psi1(c), b.Psi2(c)})
        c = NorNTC17gen18.CategoriaCombinazione.Vento
        Assert.Equal({0.6, 0.2, 0.0}, {b(c), b.Psi1(c), b.Psi2(c)})
        c = NorNTC17gen18.CategoriaCombinazione.NevePiuDi1000m
        Assert.Equal({0.7, 0.5, 0.2}, {b(c), b.Psi1(c), b.Psi2(c)})
        c = NorNTC17gen18.CategoriaCombinazione.VariazioniTermiche
        Assert.Equal({0.6, 0.5, 0.0}, {b(c), b.Psi1(c), b.Psi2(c)})
        ' NTC08 Table 6.4.II, piles (driven, bored, CFA): R3 base 1.15/1.35/1.30, shaft 1.15, tension 1.25.
        Dim p As NorNTC14gen08.TabellaCap6p4pII = NorNTC14gen08.TabCap6p4pII
        Dim r3 As NorNTC14gen08.ColonnaResistenza = NorNTC14gen08.ColonnaResistenza.R3
        Assert.Equal(1.15, p.GammaBInf(r3))
        Assert.Equal(1.35, p.GammaBTri(r3))
        Assert.Equal(1.3, p.GammaBEli(r3))
        Assert.Equal(1.15, p.GammaSTri(r3))
        Assert.Equal(1.25, p.GammaStTri(r3))
        Assert.Equal(1.3, p.GammaTTri(r3))
        Assert.Equal(1.7, p.GammaBTri(NorNTC14gen08.ColonnaResistenza.R2))
        Assert.Equal(1.0, p.GammaBTri(NorNTC14gen08.ColonnaResistenza.R1))
        ' NTC18 takes the same pile table.
        Assert.Equal(1.35, NorNTC17gen18.TabCap6p4pII.GammaBTri(NorNTC17gen18.ColonnaResistenza.R3))
    End Sub

    <Fact>
    Public Sub SpectralParametersOfASiteFromTheGrid()
        ' Four grid nodes 0.1° apart, as EstFrmPrineraNTC18ParSpeRet reads them; ag, F0, Tc* at
        ' TR 475 and 975 years differ from node to node.
        Dim ret As New NorNTC17gen18.ParSpeReticolo()
        Dim lon As Double() = {12.0, 12.1, 12.1, 12.0}, lat As Double() = {42.0, 42.0, 42.1, 42.1}
        For k As Integer = 0 To 3
            Dim d As New NorNTC17gen18.ParSpeDatoPunto() With {.Id = k + 1, .Longitudine = lon(k), .Latitudine = lat(k)}
            d.DatiTr475.Ag = 0.1 + 0.01 * k : d.DatiTr475.F0 = 2.4 + 0.1 * k : d.DatiTr475.Tc = 0.3
            d.DatiTr975.Ag = 0.16 + 0.01 * k : d.DatiTr975.F0 = 2.5 + 0.1 * k : d.DatiTr975.Tc = 0.32
            d.DatiTr30.Ag = 0.05
            ret.Aggiungi(d)
        Next
        ' Annex A: between tabulated periods log p = log p1 + log(p2/p1) log(TR/TR1)/log(TR2/TR1);
        ' between nodes p = sum(p_i/d_i) / sum(1/d_i).
        Dim tr As Double = 712
        Dim r As Double = Math.Log(tr / 475) / Math.Log(975 / 475.0)
        Dim x As Double = 12.03, y As Double = 42.06
        Dim i0, i1, i2, i3 As Integer
        Assert.True(ret.TrovaPunti(x, y, i0, i1, i2, i3))
        Assert.Equal({0, 1, 2, 3}, {i0, i1, i2, i3}.OrderBy(Function(i) i))
        Dim num, den As Double
        For k As Integer = 0 To 3
            Dim ag As Double = Math.Exp(Math.Log(0.1 + 0.01 * k) + Math.Log((0.16 + 0.01 * k) / (0.1 + 0.01 * k)) * r)
            Dim dk As Double = Math.Sqrt((lon(k) - x) ^ 2 + (lat(k) - y) ^ 2)
            num += ag / dk : den += 1 / dk
        Next
        Dim dato As NorNTC17gen18.ParSpeDatoTr = ret.InterpolaDati(x, y, tr)
        Assert.Equal(num / den, dato.Ag, 9)
        Assert.Equal(Math.Exp(Math.Log(0.3) + Math.Log(0.32 / 0.3) * r), dato.Tc, 9)
        ' On a node its own values; outside the grid nothing.
        Assert.Equal(0.12, ret.InterpolaDati(12.1, 42.1, 475).Ag, 9)
        Assert.Null(ret.InterpolaDati(13.0, 43.0, 475))
        ' Periods beyond the table keep the end values.
        Assert.Equal(0.05, ret(0).DatiTr(10).Ag, 9)
    End Sub

    <Fact>
    Public Sub SoilFactorOfGroundTypesDAndE()
        ' EN 1998-1 tables 3.2 and 3.3: S = 1.35 for D and 1.4 for E (type 1), 1.8 and 1.6 (type 2).
        Assert.Equal(1.35, NorEC8p5v2001.FattoreSuolo(NorEC8p5v2001.TipoSpettro.Tipo1, NorEC8p5v2001.CategoriaSuolo.D))
        Assert.Equal(1.4, NorEC8p5v2001.FattoreSuolo(NorEC8p5v2001.TipoSpettro.Tipo1, NorEC8p5v2001.CategoriaSuolo.E))
        Assert.Equal(1.8, NorEC8p5v2001.FattoreSuolo(NorEC8p5v2001.TipoSpettro.Tipo2, NorEC8p5v2001.CategoriaSuolo.D))
        Assert.Equal(1.6, NorEC8p5v2001.FattoreSuolo(NorEC8p5v2001.TipoSpettro.Tipo2, NorEC8p5v2001.CategoriaSuolo.E))
        Assert.Equal(1.35, NorEC8p1v2009.CoefficienteTerreno(NorEC8p1v2009.TipoSpettro.Tipo1, NorEC8p1v2009.CategoriaSuolo.D))
        Assert.Equal(1.4, NorEC8p1v2009.CoefficienteTerreno(NorEC8p1v2009.TipoSpettro.Tipo1, NorEC8p1v2009.CategoriaSuolo.E))
    End Sub

    <Fact>
    Public Sub SeismicBearingCapacityBeyondTheLoadBracket()
        ' EN 1998-5 annex F holds for 0 < Ns <= (1 - m Fad^k)^k'; beyond it the check gives the
        ' failing value 2. Cohesionless: fi 30, gfi 1.25, ag 2.45 give Fad = 0.54 and a bound of 0.75.
        Dim fid As Double = Math.Atan(Math.Tan(30 * Math.PI / 180) / 1.25) * 180 / Math.PI
        Dim nmax As Double = 0.5 * 1.8 * 981 * (1 + 0.5 * 2.45 / 9.81) * 2 * 2 * Geo.NgVesic(fid)
        Assert.Equal(2.0, NorEC8p5v2001.CalcolaQlimNonCoe(30, 1.25, 1.8, 2.45, 2, 0, 0.9 * nmax, 0, 0))
        ' Cohesive: su 400, B 2, ag 2 give Fad = 1.8 and a bound of 1 - 0.21 * 1.8^1.22 = 0.57.
        nmax = (Math.PI + 2) * (400 / 1.4) * 2
        Assert.Equal(2.0, NorEC8p5v2001.CalcolaQlimCoe(400, 1.4, 1.8, 2.0, NorEC8p5v2001.TipoSpettro.Tipo1,
                                                       NorEC8p5v2001.CategoriaSuolo.A, 2, False, 0.6 * nmax, 0, 0))
    End Sub

    <Fact>
    Public Sub EarthPressureCoefficientsOfTheEurocodes()
        ' EC7: Coulomb. phi 30, vertical back, level fill: Ka = 1/3, Kp = 3 without wall friction.
        Assert.Equal(1.0 / 3.0, NorEC7p1v2005.CalcolaKa(30, 0, 0, 0), 9)
        Assert.Equal(3.0, NorEC7p1v2005.CalcolaKp(30, 0, 0, 0), 9)
        ' With delta = 20: cos²phi / (cos delta (1 + sqrt(sin(phi+delta) sin phi / cos delta))²).
        Dim fi As Double = Math.PI / 6, de As Double = Math.PI / 9
        Dim ka As Double = Math.Cos(fi) ^ 2 / Math.Cos(de) / (1 + Math.Sqrt(Math.Sin(fi + de) * Math.Sin(fi) / Math.Cos(de))) ^ 2
        Assert.Equal(ka, NorEC7p1v2005.CalcolaKa(30, 0, 20, 0), 9)
        ' A fill steeper than phi is outside the formula.
        Assert.ThrowsAny(Of Exception)(Function() NorEC7p1v2005.CalcolaKa(30, 35, 0, 0))

        ' EC8-5 Annex E (Mononobe-Okabe), psi = 90: with no quake it is Coulomb again.
        Assert.Equal(1.0 / 3.0, NorEC8p5v2001.CalcolaKa(30, 90, 0, 0, 0), 9)
        Assert.Equal(3.0, NorEC8p5v2001.CalcolaKp(30, 90, 0, 0), 9)
        ' tan(theta) = 0.2: Kae = sin²(psi+phi-theta) / (cos theta sin²psi sin(psi-theta) (1 + sqrt(sin phi sin(phi-theta) / sin(psi-theta)))²).
        Dim th As Double = Math.Atan(0.2)
        Dim kae As Double = Math.Sin(Math.PI / 2 + fi - th) ^ 2 / (Math.Cos(th) * Math.Sin(Math.PI / 2 - th) *
                            (1 + Math.Sqrt(Math.Sin(fi) * Math.Sin(fi - th) / Math.Sin(Math.PI / 2 - th))) ^ 2)
        Assert.Equal(kae, NorEC8p5v2001.CalcolaKa(30, 90, 0, 0, 0.2), 9)
        Assert.Equal(kae, NorOpcm3431.CalcolaKa(30, 90, 0, 0, 0.2), 9)
        ' A fill steeper than phi - theta drops the bracket.
        Dim be As Double = 25.0 * Math.PI / 180
        Dim kab As Double = Math.Sin(Math.PI / 2 + fi - th) ^ 2 / (Math.Cos(th) * Math.Sin(Math.PI / 2 - th))
        Assert.Equal(kab, NorEC8p5v2001.CalcolaKa(30, 90, 25, 0, 0.2), 9)
    End Sub

    <Fact>
    Public Sub SteelPanelsShowTheirPartialFactorAsGiven()
        ' gamma_s 1.15 of the bar steel (first commit: rounding Normale) and of the NTC18 prestressing
        ' steel (Ordine) is shown as it is, as the NTC08 prestressing panel (Nessuno) shows it; rounded
        ' to the order of the default unit a dimensionless 1.15 showed as 1.
        For Each p As Control In {New CtrNorNTC14Gen08MatBar(), New CtrNorNTC17gen18MatBar(), New CtrNorNTC17gen18MatPre()}
            Using p
                Assert.Equal("1.15", Figlio(Of TextBox)(Figlio(Of CtrNumero)(p, "c_gs"), "c_txt").Text)
            End Using
        Next
    End Sub

End Class
