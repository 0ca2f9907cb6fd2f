Imports System.IO
Imports Xunit
Imports p_calsez.calcoli_CA
Imports p_calsez.materialiCA08_funzioniedati
Imports p_calsez.pfd_classePrincipale

Public Class PCalSezTests

    ''' <summary>A 30x50 section, 10 cm² at the bottom and 4 cm² at the top, both 3 cm from the faces.</summary>
    Private Shared Function SezioneRettangolare(pmat As materiali08_dati, ByRef mrd As Double) As PfdEc2
        Dim pfd As New PfdEc2(100, 400, 10, 4, 10)
        Dim ritorno As Integer
        mrd = calcoliFacilitatiCA.CA3_pfRettaMomRotSezRettSLU_(pfd, pmat, 1, 30, 50, 3, 10, 3, 4, ritorno)
        Assert.Equal(1, ritorno)
        Return pfd
    End Function

    <Fact>
    Public Sub RcSectionCapacityStrainsAndShear()
        Using d As New Dialogs()
            Dim pmat As New materiali08_dati
            Dim mrd As Double
            Dim pfd As PfdEc2 = SezioneRettangolare(pmat, mrd)
            Assert.Equal(1814797, mrd, 1.0)
            Assert.Equal(0, pfd.solrea_ec2(3), 0.5)

            ' The same section drawn as a polygon, vertex by vertex, with its bars.
            Dim pol As New PfdEc2(100, 400, 10, 4, 10)
            Dim ritorno As Integer
            For Each v As Double() In {New Double() {-15, 0}, New Double() {-15, 50}, New Double() {15, 50}, New Double() {15, 0}}
                calcoliFacilitatiCA.CA2_InserisciVertice(pol, v(0), v(1), 0, ritorno)
            Next
            calcoliFacilitatiCA.CA2_inserDatiFissiSezione(pol)
            calcoliFacilitatiCA.CA2_ControllaSezione(pol, ritorno)
            Assert.Equal(1, ritorno)
            calcoliFacilitatiCA.CA2_InseriscsiFerro(pol, 0, 47, 4)
            calcoliFacilitatiCA.CA2_InseriscsiFerro(pol, 0, 3, 10)
            Assert.Equal(mrd, calcoliFacilitatiCA.CA3_pfRettaMomRotSezQualunqueSLU_(pol, pmat, 1, ritorno), 1.0)
            Assert.Equal(1, ritorno)

            ' A T section with an 80 x 15 flange: the compressed depth stays in the flange, so it
            ' resists like an 80 x 50 rectangle with the same bars.
            Dim tee As New PfdEc2(100, 400, 10, 4, 10)
            For Each v As Double() In {New Double() {-15, 0}, New Double() {-15, 35}, New Double() {-40, 35}, New Double() {-40, 50},
                                       New Double() {40, 50}, New Double() {40, 35}, New Double() {15, 35}, New Double() {15, 0}}
                calcoliFacilitatiCA.CA2_InserisciVertice(tee, v(0), v(1), 0, ritorno)
            Next
            calcoliFacilitatiCA.CA2_inserDatiFissiSezione(tee)
            calcoliFacilitatiCA.CA2_InseriscsiFerro(tee, 0, 47, 4)
            calcoliFacilitatiCA.CA2_InseriscsiFerro(tee, 0, 3, 10)
            Dim mrdTee As Double = calcoliFacilitatiCA.CA3_pfRettaMomRotSezQualunqueSLU_(tee, pmat, 1, ritorno)
            Assert.Equal(1, ritorno)
            Assert.True(mrdTee > mrd)
            Assert.Equal(80, calcoliFacilitatiCA.CA7_taglioSezioneY_(tee, 40), 9)
            Assert.Equal(30, calcoliFacilitatiCA.CA7_taglioSezioneY_(tee, 20), 9)
            Assert.Equal(calcoliFacilitatiCA.CA3_pfRettaMomRotSezRettSLU_(New PfdEc2(100, 400, 10, 4, 10), pmat, 1, 80, 50, 3, 10, 3, 4, ritorno), mrdTee, 1.0)

            ' Strain plane for given N, My, Mz, then back to the actions it balances.
            calcoliFacilitatiCA.CA2_impostaTolleranze(pol, 0.1, ritorno)
            pol.tipoflex_ec2 = 0          ' biaxial bending
            calcoliFacilitatiCA.CA2_impostaSollecAgenti(pol, 900000, 150000, -20000)
            pol.Ec2_calcolodeformazioni(1)
            Assert.Equal(0, pol.errore_ec2)
            ' N acts at the concrete centroid; the moments that come back are taken about the origin.
            Assert.Equal(25, pol.ybcls_ec2, 9)
            Assert.Equal(900000 + 20000 * 25, pol.solrea_ec2(1), pol.tolsol_ec2(1))
            Assert.Equal(150000, pol.solrea_ec2(2), pol.tolsol_ec2(2))
            Assert.Equal(-20000, pol.solrea_ec2(3), pol.tolsol_ec2(3))
            Assert.True(pol.Ec2_equilibrio_(0, 50) < 0 And pol.Ec2_equilibrio_(0, 0) > 0)

            ' Decompression: under N = -100000 the bottom face is brought to zero strain.
            pol.tipoflex_ec2 = 1
            Dim xd As Double
            Dim mdec As Double = calcoliFacilitatiCA.CA4_pfRettaMomDecomprSezQualunque(pol, -100000, pmat.m82_ecu_, 0, 1, ritorno, xd, 1)
            Assert.Equal(1, ritorno)
            Assert.True(mdec > 0)
            Assert.Equal(1, xd, 6)
            Assert.Equal(-100000, pol.solrea_ec2(3), 1.0)
            Assert.Equal(0, pol.Ec2_equilibrio_(0, 0), 6)

            ' Shear: d = 47, bw = 30, no axial force.
            calcoliFacilitatiCA.CA2_impostaSollecAgenti(pol, 0, 0, 0)
            Dim cTeta, vrcd, vrsd As Double
            Assert.Equal(20690.2174, calcoliFacilitatiCA.CA3_taglio_VRd_conStaffe_(pol, pmat, 1, 20, ritorno, cTeta:=cTeta, VRcd:=vrcd, VRsd:=vrsd), 3)
            Assert.Equal(2.5, cTeta, 6)
            Assert.True(vrcd > vrsd)
            Assert.Equal(5808.6002, calcoliFacilitatiCA.CA3_taglio_VRd_senzaStaffe_(pol, pmat, ritorno), 3)
            ' A compression of 3 MPa on the concrete adds 0.15 * 3 MPa over bw * d.
            calcoliFacilitatiCA.CA2_impostaSollecAgenti(pol, 0, 0, -45000)
            Assert.Equal(12153.6002, calcoliFacilitatiCA.CA3_taglio_VRd_senzaStaffe_(pol, pmat, ritorno), 3)
            Assert.Equal(1, ritorno)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub MaterialPropertiesFollowClassAndSteelType()
        Dim pmat As New materiali08_dati
        Assert.Equal("C30/37", pmat.m82_DesCls_)
        Assert.Equal("B450C", pmat.m82_DesAcc_)
        Assert.Equal(307.1, pmat.m82_fck_, 9)
        Assert.Equal(174.023333, pmat.m82_fcd_, 5)
        Assert.Equal(3913.043478, pmat.m82_fyd_, 5)
        Assert.Equal(0.0035, pmat.m82_ecu_)
        Assert.Equal(0.0675, pmat.m82_eudacc_, 12)
        ' Above C50/60 the strain limits follow fck.
        pmat.m83_impostaMateriale(puncla:=12)
        Assert.Equal(Math.Round(0.002 + 0.000085 * (70.55 - 50) ^ 0.53, 6), pmat.m82_ec2_)
        Assert.Equal(Math.Round(0.0026 + 0.035 * ((90 - 70.55) / 100) ^ 4, 6), pmat.m82_ecu_)
        ' B450A: lower ductility and k.
        pmat.m83_impostaMateriale(TipAcc:=0)
        Assert.Equal(0.025, pmat.m82_eukacc_)
        Assert.Equal(4725, pmat.m82_ftk_, 9)
        ' A user class and a user steel take the given values.
        pmat.m83_impostaMateriale(puncla:=17, ClAfck:=280, gammac:=1.4, TipAcc:=2, AcAfyk:=5000, AcAgammaS:=1.1)
        Assert.Equal("Altro", pmat.m82_DesCls_)
        Assert.Equal(280 * 0.85 / 1.4, pmat.m82_fcd_, 9)
        Assert.Equal(5000 / 1.1, pmat.m82_fyd_, 9)
        Assert.Equal(280 / 0.83, pmat.m82_rck_, 9)
        ' Stress laws: the parabola peaks at fcd, the steel hardens past yield.
        pmat.m83_impostaMateriale()
        Assert.Equal(-pmat.m82_fcd_, pmat.m86_SigmaClsDaEpsilonSL_(-0.002), 9)
        Assert.Equal(0, pmat.m86_SigmaClsDaEpsilonSL_(0.001))
        Assert.Equal(pmat.m82_fud_, pmat.m86_SigmaAcciaioDaEpsilonSL_(pmat.m82_eudacc_), 6)
        Assert.Equal(-2100000 * 0.001, pmat.m86_SigmaAcciaioDaEpsilonSL_(-0.001), 9)
    End Sub

    <Fact>
    Public Sub ClassTablesMapNamesIndicesAndStrengths()
        For i = 0 To 16
            Assert.Equal(i, module1.m85_IndiceClasse_(module1.m85_NomCla_(i)))
        Next
        Assert.Equal("Altra", module1.m85_NomCla_(17))
        Assert.Equal(17, module1.m85_IndiceClasse_("Altra"))
        Assert.Equal(2, module1.m85_IndiceTipoAcciaio_("B450S"))
        Assert.Equal(4, module1.m85_punclaDaRck_(320))
        Assert.Equal(5, module1.m85_punclaDaRck_(370))
        Assert.Equal(0, module1.m85_punclaDaRck_(120))
        ' Between the tabled classes, or above them all, the class just below in strength.
        Assert.Equal(15, module1.m85_punclaDaRck_(350))
        Assert.Equal(14, module1.m85_punclaDaRck_(1100))
        ' Old integer classes had the two N08 classes at 5 and 6.
        Assert.Equal(6, module1.m85_IndiceClasse_(module1.m85_NomCl_old_(7)))
    End Sub

    <Fact>
    Public Sub MaterialRecordFilesRoundTrip()
        Dim dir As String = TestRoot.Make()
        Dim nomfil As String = Path.Combine(dir, "temp/materiali.txt")
        Dim dt1 As New materiali08_dati
        dt1.m83_impostaMateriale(ambiente:=2, puncla:=8, TipAcc:=2, AcAfyk:=5200, AcAK:=1.2, AcAEuk:=0.05, AcASammTA:=2600)
        Dim ritorno As Integer
        module1.m84_SalvaFile(dt1, nomfil, "materiali - prova", ritorno)
        Assert.Equal(vbOK, ritorno)
        Assert.Contains(File.ReadAllLines(nomfil), Function(r) r = "C45/55" & Space(34) & "[CLS_nomcla]")

        Dim dt2 As New materiali08_dati
        module1.m84_LeggiFile(dt2, nomfil, ritorno)
        Assert.Equal(vbOK, ritorno)
        Assert.Equal(2, dt2.m81_ambiente)
        Assert.Equal(8, dt2.m81_puncla)
        Assert.Equal(2, dt2.m81_TipAcc)
        Assert.Equal(5200, dt2.m81_AcAfyk)
        Assert.Equal(1.2, dt2.m81_AccK(2))
        Assert.Equal(0.05, dt2.m81_AcAEuk)
        Assert.Equal(2600, dt2.m81_AcASammTA)

        ' The older keyed format names class and steel.
        File.WriteAllLines(nomfil, {"C35/45" & Space(34) & "[CLS_Classe]", "B450A" & Space(35) & "[ACC_CA_Tipo]",
                                    "1.6" & Space(37) & "[CLS_Coefficiente_GammaC]"})
        module1.m84_leggiMaterialiBase(dt2, nomfil, ritorno)
        Assert.Equal(vbOK, ritorno)
        Assert.Equal(6, dt2.m81_puncla)
        Assert.Equal(0, dt2.m81_TipAcc)
        Assert.Equal(1.6, dt2.m81_ClAgammaC)

        module1.m84_LeggiFile(dt2, Path.Combine(dir, "temp/manca.txt"), ritorno)
        Assert.Equal(0, ritorno)
    End Sub

    <Fact>
    Public Sub UnfitSectionsAndActionsAreRefused()
        Dim pmat As New materiali08_dati
        Dim ritorno As Integer
        Using d As New Dialogs()
            ' No bars at all.
            Dim pfd As New PfdEc2()
            Assert.Equal(0, calcoliFacilitatiCA.CA3_pfRettaMomRotSezRettSLU_(pfd, pmat, 1, 30, 50, 3, 0, 3, 0, ritorno))
            Assert.Equal(0, ritorno)
            ' Vertices running the other way round give a negative area.
            For Each v As Double() In {New Double() {-15, 0}, New Double() {15, 0}, New Double() {15, 50}, New Double() {-15, 50}}
                calcoliFacilitatiCA.CA2_InserisciVertice(pfd, v(0), v(1), 0, ritorno)
            Next
            calcoliFacilitatiCA.CA2_inserDatiFissiSezione(pfd)
            calcoliFacilitatiCA.CA2_ControllaSezione(pfd, ritorno)
            Assert.Equal(0, ritorno)
            ' A contour can only be the next one.
            calcoliFacilitatiCA.CA2_InserisciVertice(pfd, 0, 0, 3, ritorno)
            Assert.Equal(0, ritorno)
            Assert.Contains(d.Seen, Function(s) s.Contains("area minore o uguale a 0"))
            Assert.Contains(d.Seen, Function(s) s.Contains("contorno non accettabile"))
        End Using
        ' Without tolerances the strain plane is not searched.
        Using d As New Dialogs()
            Dim mrd As Double
            Dim sez As PfdEc2 = SezioneRettangolare(pmat, mrd)
            sez.tolsol_ec2(3) = 0
            calcoliFacilitatiCA.CA2_impostaSollecAgenti(sez, 100000, 0, 0)
            sez.Ec2_calcolodeformazioni(1)
            Assert.Equal(99, sez.errore_ec2)
            Assert.Contains(d.Seen, Function(s) s.Contains("Errore grave sulle tolleranze"))
        End Using
    End Sub

End Class
