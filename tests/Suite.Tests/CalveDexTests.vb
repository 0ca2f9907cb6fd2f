Imports System.ComponentModel
Imports System.IO
Imports Xunit
Imports MideVan
Imports CalveDex
Imports CalveDex.Module1

''' <summary>
''' CalveDex (015, IS TraveCAP). Its main window builds a CAD control whose drawing refuses any
''' build made now (AsmStatusCheck), so the jobs are driven through the modules and the database
''' the window calls, behind that check. Units: daN and cm.
''' </summary>
Public Class CalveDexTests

    ''' <summary>The start as Main runs it, on a root given by "|diroot=…|".</summary>
    Private Shared Sub Programma(root As String)
        Dim cmd As String = "|diroot=" & root & "|"
        VersioneInternet(cmd, Est.LivelloProtezione.Crittografia)
        g_dp = New EstDatiProgramma(cmd, Est.LivelloProtezione.Crittografia, "IS TraveCAP", "tp", "tcp", "19",
                                    {MideVan03.Chiave.IndiceModulo.CalveDex}, "0001", Predefiniti(),
                                    {"CalveDex", "CalveDex_Relazione"}, Nothing, Nothing)
        g_dp.ControllaPrimaEsecuzione = False
        Assert.True(g_dp.AvvioProgramma())
        g_db = New DBTravPrec
        g_db.reset_database_tutto()
        ProponiStep()
        g_db.reset_database_storia_perdite(0)
        ProponiCondizioni()
        ProponiCasiCarico()
    End Sub

    ''' <summary>Main's own (private) callback for the default option trees.</summary>
    Private Shared Function Predefiniti() As App.GeneraParametriDefault
        Return CType([Delegate].CreateDelegate(GetType(App.GeneraParametriDefault),
            GetType(Module1).GetMethod("GeneraParametriGlobaliDefault", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)), App.GeneraParametriDefault)
    End Function

    ''' <summary>A fresh root holding only progra: the start makes the rest.</summary>
    Private Shared Function Radice() As String
        Dim root As String = Path.Combine(Path.GetTempPath(), "calvedex_" & Guid.NewGuid().ToString("N").Substring(0, 8)).ToLower()
        Directory.CreateDirectory(Path.Combine(root, "progra"))
        Return root
    End Function

    <Fact>
    Public Sub StartMakesTheFoldersProposesTheDefaultsThenStopsAtTheDrawingsExpiryCheck()
        Using d As New Dialogs()
            Dim root As String = Radice()
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "acc_mat_ntc18.dbs"), Path.Combine(root, "progra", "acc_mat_ntc18.dbs"))
            Programma(root)
            ' VersioneInternet: the tree beside progra, the steel archive moved into custom/cemarmato.
            For Each c As String In {"impostazioni", "driver", "help", "manuali", "videocorso", "temp", "macro_2d", "lavori/primo_"}
                Assert.True(Directory.Exists(Path.Combine(root, c)), c)
            Next
            Assert.True(File.Exists(Path.Combine(root, "custom", "cemarmato", "acc_mat_ntc18.dbs")))
            Assert.False(File.Exists(Path.Combine(root, "progra", "acc_mat_ntc18.dbs")))
            Assert.Equal("primo_", File.ReadAllText(Path.Combine(root, "impostazioni", "lavoro")))
            Assert.Equal("19", File.ReadAllText(Path.Combine(root, "impostazioni", "release.txt")))
            ' The defaults: a 40 x 60 beam 800 long, steps without lifting or cast-in-place, the
            ' automatic conditions and the cases of each step.
            Assert.Equal(800, g_db.ln2_progr(2))
            Assert.Equal({TipoStep.Taglio, TipoStep.Stoccaggio, TipoStep.Trasporto, TipoStep.InOperaStrutturaDefinitiva, TipoStep.TempoInfinito},
                         g_db.sp2_tipo.Take(g_db.sp2_numero).ToArray())
            Assert.Equal({TipoCondizione.Deformazioni_impresse, TipoCondizione.Peso_Proprio_Trave, TipoCondizione.Permanenti, TipoCondizione.Var_A_Abitazione},
                         g_db.cd2_tipo.Take(g_db.cd2_numero).ToArray())
            Assert.Equal(3, g_db.cd2_pstep1(2))
            Assert.Equal(-1, g_db.cd2_pstep2(2))
            Assert.Equal(14, g_db.cs2_numero)       ' SLU + rare for 3 steps, 4 each for the 2 in place
            Assert.Equal("Q.P. OpeInf", g_db.cs2_descr(13))
            Assert.Throws(Of LicenseException)(Function() New Principale())
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub SaveOpenAndNewOfATcpFile()
        Using d As New Dialogs()
            Programma(Radice())
            Dim f As String = Path.Combine(g_dp.DirLavoro, "prova.tcp")
            g_db.gr2_Descr = "Trave di prova"
            g_db.se3_aggiungi_sezione(FormaSezione.T_Simmetrica, False)
            g_db.ln2_punse1(1) = 1 : g_db.ln2_punse2(1) = 1
            g_db.sp2_XAppSX(3) = 50
            g_db.cr3_aggiungi_trapezio_ute(3, 700, 100, -2.5, -7.5, "q")
            g_db.file_salva(f)
            Assert.Contains("MideVanDati", File.ReadAllText(f))

            ' New, as the menu does it.
            g_db.reset_database_tutto()
            Assert.Equal(1, g_db.se2_nro)
            Assert.Equal(0, g_db.cr2_nroute)

            g_db.file_apri(f)
            Assert.Equal("Trave di prova", g_db.gr2_Descr)
            Assert.Equal(2, g_db.se2_nro)
            Assert.Equal(FormaSezione.T_Simmetrica, g_db.se2_tipo(1))
            Assert.Equal(3950, g_db.se2_AclG(1), 6)
            Assert.Equal(1, g_db.ln2_punse2(1))
            Assert.Equal(50, g_db.sp2_XAppSX(3))
            Assert.Equal(5, g_db.sp2_numero)
            Assert.Equal(4, g_db.cd2_numero)
            Assert.Equal(14, g_db.cs2_numero)
            Assert.Equal(1, g_db.cr2_nroute)
            Assert.Equal(TipoCarico.Trapezio, g_db.cr2_tipo(0))
            Assert.Equal({100.0, 700.0, -7.5, -2.5}, {g_db.cr2_xca1(0), g_db.cr2_xca2(0), g_db.cr2_val1(0), g_db.cr2_val2(0)})
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' The default symmetric T: flange 80 x 25 (y 75 to 100), haunches down to the 20 wide web at
    ''' y 60, web 20 x 60. Area 2000 + 750 + 1200 = 3950, centroid y = (2000 * 87.5 + 750 * 69 + 1200 * 30) / 3950.
    ''' </summary>
    <Fact>
    Public Sub ParametricTSectionPropertiesAndItsEditingProxy()
        Programma(Radice())
        ' As the sections window adds one: the shape, then its limits.
        g_db.se3_aggiungi_sezione(FormaSezione.T_Simmetrica, True)
        g_db.se3_sezione_limiti(g_db.se2_nro - 1, String.Empty, "", 0)
        Assert.Equal(2, g_db.se2_nro)
        Assert.Equal(3950, g_db.se2_AclG(1), 6)
        Assert.Equal((2000 * 87.5 + 750 * 69 + 1200 * 30) / 3950.0, g_db.se2_ybaG(1), 6)
        Assert.Equal(0, g_db.se2_zbaG(1), 6)
        Assert.Equal(Inerzia(1), g_db.se2_jzgclG(1), 3)
        ' The rectangle of the first section: b h^3 / 12.
        Assert.Equal(40 * 60 ^ 3 / 12, g_db.se2_jzgclG(0), 3)

        ' Dragging a flange corner widens both sides; a flange narrower than the web is refused.
        Dim t As New PrxSezTSimmetrica(g_db, 1, False, False, False)
        Assert.True(t.PcImposta(1, New G2dPunto(50, 100), True))
        Assert.Equal(-50, g_db.se2_zver(1, 0, 0))
        Assert.Equal(-50, g_db.se2_zver(1, 0, 7))
        Assert.Equal(3950 + 2 * 10 * 25 + 2 * 10 * 15 / 2, g_db.se2_AclG(1), 6)
        Assert.False(t.PcImposta(1, New G2dPunto(5, 100), True))
        Assert.Equal(50, g_db.se2_zver(1, 0, 1))
    End Sub

    ''' <summary>
    ''' The sections window draws the default 40 x 60 rectangle with its dimensions; their text is
    ''' 0.04 of the mean side (2 cm) in the section's own units, whatever the sheet scale (here cm at
    ''' 1:80, 0.125 mm a cm): the extent grows by a few centimetres, not by 16 cm a text.
    ''' </summary>
    <Fact>
    Public Sub SectionDimensionTextsScaleWithTheSectionNotWithTheSheet()
        Programma(Radice())
        Dim tr_rf As New G2dTrasf
        tr_rf.ImpScala(0.125, 0.125)
        Using bmp As New Drawing.Bitmap(400, 400), g As Drawing.Graphics = Drawing.Graphics.FromImage(bmp)
            Dim dis As New WGdiDisegnatore(g, WGdi.UnitaMisura.FigureMmTestoMm, 400, 400)
            Dim sez As New PrxSezRettangolare(g_db, 0, True, False, False)
            Dim lim As G2dRett = sez.Limiti(dis, tr_rf, Nothing)
            Assert.InRange(lim.Base / 0.125, 42.0, 50.0)
            Assert.InRange(lim.Altezza / 0.125, 62.0, 70.0)
        End Using
    End Sub

    ''' <summary>Second moment about the horizontal centroidal axis of contour 0, from its vertices.</summary>
    Private Shared Function Inerzia(ps As Integer) As Double
        Dim n As Integer = g_db.se2_nver(ps, 0), a As Double, sy As Double, syy As Double
        For i = 0 To n - 1
            Dim z0 = g_db.se2_zver(ps, 0, i), y0 = g_db.se2_yver(ps, 0, i)
            Dim z1 = g_db.se2_zver(ps, 0, (i + 1) Mod n), y1 = g_db.se2_yver(ps, 0, (i + 1) Mod n)
            Dim c As Double = z0 * y1 - z1 * y0
            a += c / 2 : sy += (y0 + y1) * c / 6 : syy += (y0 * y0 + y0 * y1 + y1 * y1) * c / 12
        Next
        Return Math.Abs(syy - sy * sy / a)
    End Function

    ''' <summary>
    ''' Polygon section: a 100 x 50 box with two 40 x 40 holes (contours turning the other way), so
    ''' A = 5000 - 3200 and J = 100 50^3 / 12 - 2 40 40^3 / 12. The contour that the window adds (40 x 60
    ''' on the axis) crosses the others and is reported; moved up by 60 it stands apart and adds its
    ''' area at y 90; deleting a hole gives its area back.
    ''' </summary>
    <Fact>
    Public Sub PolygonSectionContoursAddMoveAndDelete()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.se3_aggiungi_sezione(FormaSezione.Poligonale, True)
            g_db.se3_sezione_limiti(1, String.Empty, "", 0)
            Assert.Equal(3, g_db.se2_ncon(1))
            Assert.Equal(1800, g_db.se2_AclG(1), 6)
            Assert.Equal(25, g_db.se2_ybaG(1), 6)
            Assert.Equal(100 * 50 ^ 3 / 12 - 2 * 40 * 40 ^ 3 / 12, g_db.se2_jzgclG(1), 3)
            g_db.se3_aggiungi_contorno(1, FormaContorno.Rettangolare, TipoMaterialeContorno.CAP)
            g_db.se3_sezione_limiti(1, String.Empty, "", 0)
            Assert.Equal({"IS TraveCAP: Contorni intersecati: contorni  4 e 2 .", "IS TraveCAP: Contorni intersecati: contorni  4 e 3 ."}, d.Seen)
            g_db.se3_trasla_contorno(1, 3, 0, 60)
            g_db.se3_sezione_limiti(1, String.Empty, "", 0)
            Assert.Equal(4200, g_db.se2_AclG(1), 6)
            Assert.Equal((1800 * 25 + 2400 * 90) / 4200.0, g_db.se2_ybaG(1), 6)
            Assert.Equal(120, g_db.se2_ymaG(1), 6)
            g_db.se3_elimina_contorno(1, 1)
            g_db.se3_sezione_limiti(1, String.Empty, "", 0)
            Assert.Equal(5800, g_db.se2_AclG(1), 6)
            Assert.Equal(2, d.Seen.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Self weight of the 40 x 60 beam, 2400 cm2 * 0.0025 = 6 daN/cm, on supports 80 from each end
    ''' (span 640): midspan M = q 640^2 / 8 - q 80^2 / 2 = 288000 daN cm. A user load of 10 daN/cm in
    ''' the variable condition acts from the first in-place step: SLU 1.3 G + 1.5 Q, quasi-permanent
    ''' G + 0.2 Q.
    ''' </summary>
    <Fact>
    Public Sub ComputeSelfWeightAndVariableLoadCombinedPerCase()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.cr3_aggiungi_distribuito_ute(3, -10, "q")
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(1, r)
            Dim km As Integer = Array.IndexOf(g_db.so2_progre, 400.0)
            Dim mq As Double = 10 * 640 ^ 2 / 8 - 10 * 80 ^ 2 / 2
            Assert.Equal(1.3 * 288000, g_db.so2_Mz(g_db.cs2_pundgr(0, 2), km), 3)
            Assert.Equal(1.3 * 288000 + 1.5 * mq, g_db.so2_Mz(g_db.cs2_pundgr(10, 2), km), 3)
            Assert.Equal(288000 + 0.2 * mq, g_db.so2_Mz(g_db.cs2_pundgr(13, 2), km), 3)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' A case made as the cases window makes it (new row, then its type, step and conditions with their
    ''' multipliers): rare, last step, self weight 1.0 and variable 0.5, so at midspan
    ''' 288000 + 0.5 10 (640^2 / 8 - 80^2 / 2). Deleting a case moves the later ones down.
    ''' </summary>
    <Fact>
    Public Sub CaseMadeInTheCasesWindowCombinesItsConditions()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.cr3_aggiungi_distribuito_ute(3, -10, "q")
            g_db.cs3_aggiungi_caso(TipoCaso.SLU, 0, String.Empty)
            g_db.cs2_tipo(14) = TipoCaso.Rara : g_db.cs2_pstep(14) = 4 : g_db.cs2_descr(14) = "Mia"
            g_db.cs3_aggiungi_condizione(14, 0, 1, False)
            g_db.cs3_aggiungi_condizione(14, 0, 1, False)
            g_db.cs2_puncd(14, 0) = 1
            g_db.cs2_puncd(14, 1) = 3 : g_db.cs2_molcd(14, 1) = 0.5
            g_db.cs3_elimina_caso(0)
            Assert.Equal({"Mia", "RARA Taglio"}, {g_db.cs2_descr(13), g_db.cs2_descr(0)})
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(1, r)
            Dim km As Integer = Array.IndexOf(g_db.so2_progre, 400.0)
            Assert.Equal(288000 + 0.5 * 10 * (640 ^ 2 / 8 - 80 ^ 2 / 2), g_db.so2_Mz(g_db.cs2_pundgr(13, 2), km), 3)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Supports per step: moved to the beam ends for the in-place steps, the self weight there gives
    ''' q L^2 / 8 = 6 * 800^2 / 8 at midspan, while the earlier steps keep their 80 overhangs.
    ''' </summary>
    <Fact>
    Public Sub SupportsMovedForTheInPlaceStepsChangeTheirMoments()
        Using d As New Dialogs()
            Programma(Radice())
            For s = 3 To 4
                g_db.sp2_XAppSX(s) = 0 : g_db.sp2_XAppDX(s) = 0
            Next
            Assert.Equal(800, g_db.sp3_xapp_dx_(3))
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(1, r)
            Dim km As Integer = Array.IndexOf(g_db.so2_progre, 400.0)
            Assert.Equal(288000, g_db.so2_Mz(g_db.cs2_pundgr(1, 2), km), 3)
            Assert.Equal(480000, g_db.so2_Mz(g_db.cs2_pundgr(11, 2), km), 3)
            Assert.Equal(6 * 400, g_db.so2_Vy(g_db.cs2_pundgr(11, 2), 0), 3)     ' end shear q L / 2
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' The 40 x 60 beam with 4 bars of diameter 2 at y 5 over its whole length (C40/50, B450C with
    ''' no hardening): As fyd = 4 pi 3913 = 49173 daN, parabola-rectangle depth x = T / (0.8095 b fcd),
    ''' resisting moment T (55 - 0.416 x). Shear: the stirrups (2 legs of diameter 0.8) give
    ''' 0.9 d Asw / s fyd, twice as much where the pitch is 15 as where it is 30, and the ratio to the
    ''' strut 0.9 d bw 0.5 fcd / 2 does not depend on d. SLS with n = 15 given by the user.
    ''' </summary>
    <Fact>
    Public Sub RebarsAndStirrupsGiveTheUlsResistanceAndTheSlsStresses()
        Using d As New Dialogs()
            Programma(Radice())
            For i = 0 To 3
                g_db.fr2_Xfe1(i) = 0 : g_db.fr2_Xfe2(i) = 800
                g_db.fr2_Yfe1(i) = 5 : g_db.fr2_Yfe2(i) = 5
                g_db.fr2_Zfe1(i) = -15 + 10 * i : g_db.fr2_Zfe2(i) = -15 + 10 * i
                g_db.fr2_Dfer(i) = 2 : g_db.fr2_attivo(i) = 1 : g_db.fr2_posi(i) = PosizioneFerro.Trave
            Next
            g_db.fr2_nrofer = 4
            g_db.nr2_N08_Fer_Kappa(0, TipoFerri_N08.B450C) = 1
            g_db.nr2_N08_Fer_UsaN(0) = 1 : g_db.nr2_N08_Fer_Omogen(0) = 15
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(1, r)
            Dim fcd As Double = 0.85 * 415 / 1.5, fyd As Double = 4500 / 1.15
            Assert.Equal(fcd, nr3_N08_clT_fcd_(-1, 0), 9)
            Dim t As Double = 4 * Math.PI * fyd
            Dim x As Double = t / (0.80952 * 40 * fcd)
            Dim km As Integer = Array.IndexOf(g_db.ve2_progre, 400.0)
            Assert.InRange(g_db.ve2_Mz_Res(0, km, 1) / (t * (55 - 0.416 * x)), 0.998, 1.002)
            Dim k1 As Integer = Array.IndexOf(g_db.ve2_progre, 100.0)
            Assert.Equal(2 * g_db.ve2_Ty_Res(0, km, 1), g_db.ve2_Ty_Res(0, k1, 1), 6)
            Dim asw As Double = 2 * Math.PI * 0.4 ^ 2
            Assert.Equal(asw / 30 * fyd / (40 * 0.5 * fcd / 2), g_db.ve2_Ty_Res(0, km, 1) / g_db.ve2_Ty_Res(0, km, 2), 9)
            ' SLS, rare case of the first step (self weight only, 288000 at midspan), on the uncracked
            ' section with the bars counted (n - 1) times: A = 2400 + 14 As, then M y / I at top and bottom.
            Dim na As Double = 14 * 4 * Math.PI, a As Double = 2400 + na
            Dim yg As Double = (2400 * 30 + na * 5) / a
            Dim j As Double = 40 * 60 ^ 3 / 12 + 2400 * (30 - yg) ^ 2 + na * (yg - 5) ^ 2
            Assert.Equal(-288000 * (60 - yg) / j, g_db.ve2_Sig_ClT(0, 0, km, 0, 0, 0), 6)
            Assert.Equal(288000 * yg / j, g_db.ve2_Sig_ClT(0, 0, km, 1, 0, 0), 6)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Crack widths (EC2 7.3.4) of the rare case of the last step, with 4 bars of diameter 2 at 5 from
    ''' the tension face. Cracks are computed only where the uncracked tension passes fctm / 1.2 (30
    ''' daN/cm2 for C40/50), hence the heavy loads. Bottom: a variable load of 20 daN/cm at midspan,
    ''' M = 288000 + 20 (640^2 / 8 - 80^2 / 2). Top: supports 300 from each end and a permanent
    ''' load of 20, M = -26 (300^2 / 2 - 200^2 / 8) at midspan, with the top cover of 3 set apart.
    ''' </summary>
    <Fact>
    Public Sub CrackWidthsAtTheBottomAndAtTheTopFace()
        Using d As New Dialogs()
            Programma(Radice())
            Barre(5)
            g_db.cr3_aggiungi_distribuito_ute(3, -20, "q")
            Dim r As Integer
            CalcolaTutto(False, r)
            Dim km As Integer = Array.IndexOf(g_db.ve2_progre, 400.0)
            Assert.Equal(Fessura(288000 + 20 * (640 ^ 2 / 8 - 80 ^ 2 / 2), 4), g_db.ve2_Fes_ClT(4, 0, km, 1), 9)
            Assert.Equal(11, g_db.ve2_FsR_ClT(4, 0, km, 1, 0))
            Assert.Equal(0, g_db.ve2_Fes_ClT(4, 2, km, 1))       ' quasi-permanent: uncracked

            Programma(Radice())
            Barre(55)
            g_db.nr2_N08_coprsup(0) = 3 : g_db.nr2_N08_coprsup(1) = 3
            For s = 3 To 4
                g_db.sp2_XAppSX(s) = 300 : g_db.sp2_XAppDX(s) = 300
            Next
            g_db.cr3_aggiungi_distribuito_ute(2, -20, "g2")
            CalcolaTutto(False, r)
            km = Array.IndexOf(g_db.ve2_progre, 400.0)
            Assert.Equal(Fessura(26 * (300 ^ 2 / 2 - 200 ^ 2 / 8), 3), g_db.ve2_Fes_ClT(4, 0, km, 2), 9)
            Assert.Equal(0, g_db.ve2_Fes_ClT(4, 0, km, 1))
            Assert.Empty(d.Seen)
        End Using
    End Sub

    Private Shared Sub Barre(y As Double)
        For i = 0 To 3
            g_db.fr2_Xfe1(i) = 0 : g_db.fr2_Xfe2(i) = 800
            g_db.fr2_Yfe1(i) = y : g_db.fr2_Yfe2(i) = y
            g_db.fr2_Zfe1(i) = -15 + 10 * i : g_db.fr2_Zfe2(i) = -15 + 10 * i
            g_db.fr2_Dfer(i) = 2 : g_db.fr2_attivo(i) = 1 : g_db.fr2_posi(i) = PosizioneFerro.Trave
        Next
        g_db.fr2_nrofer = 4
    End Sub

    ''' <summary>
    ''' wk of the 40 x 60 cracked section, 4 bars of diameter 2 with d = 55: n = Es / Ecm, depth x from
    ''' b x^2 / 2 = n As (d - x), steel stress n M (d - x) / Icr, hc,ef = 2.5 * 5, kt = 0.4, and
    ''' sr,max = 3.4 c + 0.17 phi / rho (0.8 * 0.5 * 0.425, bending) with c the smaller of the cover
    ''' and the clear distance 4.
    ''' </summary>
    Private Shared Function Fessura(m As Double, c As Double) As Double
        Dim es As Double = 2100000, n As Double = es / (220000 * 4.95 ^ 0.3), fctm As Double = 3 * 41.5 ^ (2 / 3)
        Dim a As Double = 4 * Math.PI, x As Double = (-n * a + Math.Sqrt((n * a) ^ 2 + 80 * n * a * 55)) / 40
        Dim ss As Double = n * m * (55 - x) / (40 * x ^ 3 / 3 + n * a * (55 - x) ^ 2)
        Dim rho As Double = a / (40 * 12.5)
        Dim eps As Double = Math.Max((ss - 0.4 * fctm / rho * (1 + n * rho)) / es, 0.6 * ss / es)
        Return (3.4 * Math.Min(c, 4) + 0.17 * 2 / rho) * eps
    End Function

    ''' <summary>
    ''' Deleting the storage step (1) takes its two cases with it; the later steps move down one place,
    ''' and so must the steps that the later cases and conditions point at: the permanent load of 10
    ''' daN/cm still starts at the in-place step, and the quasi-permanent case of the last step gives
    ''' (6 + 10) (640^2 / 8 - 80^2 / 2) at midspan.
    ''' </summary>
    <Fact>
    Public Sub DeletingAStepKeepsTheLaterCasesAndConditionsOnTheirSteps()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.cr3_aggiungi_distribuito_ute(2, -10, "g2")
            g_db.sp3_elimina_step(1)
            Assert.Equal({TipoStep.Taglio, TipoStep.Trasporto, TipoStep.InOperaStrutturaDefinitiva, TipoStep.TempoInfinito},
                         g_db.sp2_tipo.Take(g_db.sp2_numero).ToArray())
            Assert.Equal(12, g_db.cs2_numero)
            Assert.Equal("Q.P. OpeInf", g_db.cs2_descr(11))
            Assert.Equal({0, 0, 1, 1, 2, 2, 2, 2, 3, 3, 3, 3}, g_db.cs2_pstep.Take(12).ToArray())
            Assert.Equal(2, g_db.cd2_pstep1(2))
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(1, r)
            Dim km As Integer = Array.IndexOf(g_db.so2_progre, 400.0)
            Assert.Equal(16 * (640 ^ 2 / 8 - 80 ^ 2 / 2), g_db.so2_Mz(g_db.cs2_pundgr(11, 2), km), 3)
            Assert.Equal(16 * (640 ^ 2 / 8 - 80 ^ 2 / 2), g_db.so2_Mz(g_db.cs2_pundgr(7, 2), km), 3)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' A new step from its dialog: supports proposed 100 in from each end of the 800 beam, kept as the
    ''' distances from the ends that the main window and the compute read, so at 100 and 700.
    ''' </summary>
    <Fact>
    Public Sub NewStepFromItsDialogKeepsTheProposedSupports()
        Using d As New Dialogs()
            Programma(Radice())
            Using f As New DlgStep()
                f.Show()
                f.c_tipo.SelectedIndex = TipoStep.TempoInfinito
                f.c_tempo.Value = 3650
                f.c_des.Text = "Fine vita"
                f.c_bt_ok.PerformClick()
                Assert.Equal(DialogResult.OK, f.DialogResult)
            End Using
            Assert.Equal(6, g_db.sp2_numero)
            Assert.Equal({TipoStep.TempoInfinito, CObj(3650), "Fine vita"}, {g_db.sp2_tipo(5), CObj(g_db.sp2_tempo(5)), g_db.sp2_descr(5)})
            Assert.Equal(100.0, g_db.sp3_xappoggio_(1, 5))
            Assert.Equal(700.0, g_db.sp3_xappoggio_(3, 5))
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' One straight tendon (diameter 1.52, pulled to 14000 daN/cm2) at y 10 under the 40 x 60 beam,
    ''' Ep = 2000000, Ecm = 355471 (C40/50). Section with the tendon counted (n - 1) times: P0 = Ap 14000
    ''' at e = yg - 10. Time losses at midspan, in percent of the initial strain 0.007, with the
    ''' default data: shrinkage 0.0003; creep 2.3 times the elastic strain at the tendon under P0 and
    ''' the self weight 288000; relaxation of class 1 (5.39 rho1000 e^(6.7 mu) 500^(0.75 (1 - mu)) 1e-5,
    ''' rho1000 = 8, mu = 14000 / 18600), 0.8 of it kept; all divided by the EC2 factor. They act
    ''' only at infinite time (automatic mode). Immediate loss: the elastic shortening at transfer.
    ''' </summary>
    <Fact>
    Public Sub LossesAndImposedDeformationsOfAStraightTendon()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.cv3_aggiungi_cavo(0, 10)
            g_db.tc2_tens(0) = 14000
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(1, r)
            Dim km As Integer = Array.IndexOf(g_db.ve2_progre, 400.0)
            Dim ec As Double = 220000 * 4.95 ^ 0.3, n As Double = 2000000 / ec, ap As Double = Math.PI * 1.52 ^ 2 / 4
            Dim a As Double = 2400 + (n - 1) * ap, yg As Double = (72000 + (n - 1) * ap * 10) / a, e As Double = yg - 10
            Dim j As Double = 720000 + 2400 * (30 - yg) ^ 2 + (n - 1) * ap * e ^ 2
            Dim p0 As Double = 14000 * ap, m As Double = 288000
            Dim sc As Double = p0 / a + p0 * e ^ 2 / j - m * e / j               ' concrete at the tendon
            Dim mu As Double = 14000 / 18600.0
            Dim ril As Double = 5.39 * 8 * Math.Exp(6.7 * mu) * 500 ^ (0.75 * (1 - mu)) * 0.00001 * 100
            Assert.Equal(Math.Round(0.0003 / 0.007 * 100, 2), g_db.pe2_ritiro(km))
            Assert.Equal(Math.Round(2.3 * sc / ec / 0.007 * 100, 2), g_db.pe2_fluage(km))
            Assert.Equal(Math.Round(ril, 2), g_db.pe2_rilass(km))
            Dim rid As Double = 1 + n * ap / 2400 * (1 + 2400 / 720000.0 * 20 ^ 2) * (1 + 0.8 * 2.3)
            Assert.Equal(rid, g_db.pe2_riduzioneEC2(km), 9)
            Dim tot As Double = (g_db.pe2_ritiro(km) + g_db.pe2_fluage(km) + Math.Round(0.8 * ril, 2)) / rid
            Assert.Equal({0.0, 0.0, 0.0, 0.0}, Enumerable.Range(0, 4).Select(Function(s) g_db.pe3_totali_(km, s)).ToArray())
            Assert.Equal(tot, g_db.pe3_totali_(km, 4), 9)
            ' Tendon stress, rare case: at transfer and at infinite time (P0 less the time losses).
            Assert.Equal(14000 - n * sc, g_db.ve2_Sig_Cav(0, 0, km, 0), 3)
            Dim f As Double = 1 - tot / 100
            Assert.Equal(14000 * f - n * (sc - (1 - f) * (p0 / a + p0 * e ^ 2 / j)), g_db.ve2_Sig_Cav(4, 0, km, 0), 3)
            ' Imposed deformations of the beam bars (20 ends at 400): curvature P e / (Ec J).
            Assert.Equal(-p0 * e / (ec * j), g_db.fe2_cavi_muimp(0, 20), 12)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Load dialogs: a condition of offices from the in-place step to infinity (a second beam weight is
    ''' refused), a load of 1000 at midspan in it, and a couple at the right end in the variable
    ''' condition. Between the supports (80 and 720) the load gives P 640 / 4 at midspan, the couple
    ''' half its value; a null load is refused.
    ''' </summary>
    <Fact>
    Public Sub ConditionAndLoadsFromTheirDialogsActOnTheBeam()
        Using d As New Dialogs()
            Programma(Radice())
            Using f As New DlgCondizioneCarico()
                f.Show()
                f.c_tipo.SelectedIndex = 1
                f.c_bt_ok.PerformClick()
                Assert.Equal(4, g_db.cd2_numero)
                f.c_tipo.SelectedIndex = 4
                f.c_pstep0.SelectedIndex = 3
                f.c_pstep1.SelectedIndex = 5
                f.c_des.Text = "Uffici"
                f.c_bt_ok.PerformClick()
            End Using
            Assert.Equal({CObj(TipoCondizione.Var_B_Uffici), 3, -1}, {CObj(g_db.cd2_tipo(4)), g_db.cd2_pstep1(4), g_db.cd2_pstep2(4)})
            Using f As New DlgCaricoConcentrato()
                f.ScegliCondizione(4)
                f.Show()
                f.c_x.NumValore = 400 : f.c_v.NumValore = -1000
                f.c_bt_ok.PerformClick()
            End Using
            Using f As New DlgCoppiaConcentrata()
                f.ScegliCondizione(3)
                f.Show()
                f.c_x.NumValore = 800
                f.c_bt_ok.PerformClick()
            End Using
            Using f As New DlgCaricoDistribuito()
                f.Show()
                f.c_v.NumValore = 0
                f.c_bt_ok.PerformClick()
            End Using
            Assert.Equal(2, g_db.cr2_nroute)
            Assert.Equal({TipoCarico.Concentrato, TipoCarico.CoppiaConcentrata}, g_db.cr2_tipo.Take(2).ToArray())
            Assert.Equal({4, 3}, g_db.cr2_pcond.Take(2).ToArray())
            Dim r As Integer
            CalcolaTutto(False, r)
            Dim km As Integer = Array.IndexOf(g_db.so2_progre, 400.0)
            Assert.Equal(1000 * 640 / 4, g_db.so2_Mz(g_db.cd2_pundgr(4, 4, 2), km), 3)
            Assert.Equal(-1, g_db.cd2_pundgr(4, 2, 2))
            Assert.Equal(500000 / 2, Math.Abs(g_db.so2_Mz(g_db.cd2_pundgr(3, 4, 2), km)), 3)
            Assert.Equal({"IS TraveCAP: Esiste già una condizione di carico dedicata al peso proprio della trave.", "IS TraveCAP: Carico nullo."}, d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Load dialogs with kN, kN/m and kN·m chosen: a line load typed as -5 kN/m is -5 daN/cm, a
    ''' trapezoid -2 to -4 kN/m is -2 to -4 daN/cm, a couple of -10 kN·m is -100 000 daN·cm (the
    ''' units of the load grids and of the computation).
    ''' </summary>
    <Fact>
    Public Sub LoadDialogsTakeLineLoadsAndCouplesInTheirOwnUnits()
        Using d As New Dialogs()
            Programma(Radice())
            g_dp.UnitaMisura(UMisConvenzioni.Tipologia.Forze) = UMis.UnitaForza.KiloNewton
            g_dp.UnitaMisura(UMisConvenzioni.Tipologia.CarichiLineari) = UMis.UnitaCaricoLineare.KiloNewtonAlMetro
            g_dp.UnitaMisura(UMisConvenzioni.Tipologia.CoppieEMomenti) = UMis.UnitaCoppia.KiloNewtonPerMetro
            Dim scrivi = Sub(n As CtrNumero, s As String) n.Controls.OfType(Of Windows.Forms.TextBox)().Single().Text = s
            Using f As New DlgCaricoDistribuito()
                f.ScegliCondizione(3) : f.Show()
                scrivi(f.c_v, "-5")
                f.c_bt_ok.PerformClick()
            End Using
            Using f As New DlgCaricoTrapezio()
                f.ScegliCondizione(3) : f.Show()
                scrivi(f.c_v0, "-2") : scrivi(f.c_v1, "-4")
                f.c_bt_ok.PerformClick()
            End Using
            Using f As New DlgCoppiaConcentrata()
                f.ScegliCondizione(3) : f.Show()
                scrivi(f.c_v, "-10")
                f.c_bt_ok.PerformClick()
            End Using
            Assert.Equal(3, g_db.cr2_nroute)
            Assert.Equal({-5.0, -2.0, -4.0, -100000.0}, {g_db.cr2_val1(0), g_db.cr2_val1(1), g_db.cr2_val2(1), g_db.cr2_val1(2)}.Select(Function(v) Math.Round(v, 6)).ToArray())
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Loss times given by hand (all losses together): each step takes its share of the total at
    ''' infinite time; a share lower than the step before is reported once.
    ''' </summary>
    <Fact>
    Public Sub LossSharesGivenPerStep()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.cv3_aggiungi_cavo(0, 10)
            g_db.tc2_tens(0) = 14000
            g_db.sp2_perdite(0) = 0
            Dim quota As Double() = {0, 0.5, 0.4, 0.8, 1}
            For k = 0 To 4
                g_db.sp2_pertot(0, k) = quota(k)
            Next
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(1, r)
            Dim km As Integer = Array.IndexOf(g_db.ve2_progre, 400.0)
            Dim tot As Double = g_db.pe3_totali_(km, -2)
            Assert.InRange(tot, 20, 25)
            Assert.Equal(quota.Select(Function(q) q * tot).ToArray(), Enumerable.Range(0, 5).Select(Function(k) g_db.pe3_totali_(km, k)).ToArray())
            Assert.Equal({"PERDITE: Sono state rilevate perdite decrescenti per step successivi, controllare le impostazioni <Perdite> nel pannello <Materiali>"}, d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Moment shift of the ULS cases: the Mz+ diagram takes, at each point, the largest moment within
    ''' 0.9 d (d = 60 - 4.5) on either side in the same zone of the beam. With q = 1.3 6 + 1.5 10 on
    ''' supports at 80 and 720, the point 80 + 0.9 d (one the shift adds) takes the moment 0.9 d further;
    ''' midspan keeps its own.
    ''' </summary>
    <Fact>
    Public Sub MomentShiftOfTheUlsCases()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.cr3_aggiungi_distribuito_ute(3, -10, "q")
            Dim r As Integer
            CalcolaTutto(True, r)
            Assert.Equal(1, r)
            Dim q As Double = 1.3 * 6 + 1.5 * 10
            Dim m = Function(x As Double) q * (400 * (x - 80) - x ^ 2 / 2)
            Dim dg As Integer = g_db.cs2_pundgr(10, 11)
            Dim k As Integer = Array.FindIndex(g_db.so2_progre, Function(x) Math.Abs(x - 129.95) < 0.000001)
            ' 0.9 d further, between the diagram's points k + 2 and k + 3, read linearly.
            Dim x0 As Double = g_db.so2_progre(k + 2), x1 As Double = g_db.so2_progre(k + 3), xs As Double = 129.95 + 0.9 * 55.5
            Assert.InRange(xs, x0, x1)
            Assert.Equal(m(x0) + (m(x1) - m(x0)) * (xs - x0) / (x1 - x0), g_db.so2_Mz(dg, k), 3)
            Assert.Equal(m(400), g_db.so2_Mz(dg, Array.IndexOf(g_db.so2_progre, 400.0)), 3)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' What the support item of the "?" menu runs (Principale.m_info_ifas_Click, behind the check):
    ''' asked to save first, "Yes" hands the save to g_db.file_salva, which the demo mode of this build
    ''' refuses; the e-mail form opens anyway with the project file as its attachment.
    ''' </summary>
    <Fact>
    Public Sub SupportMailAsksToSaveThenAttachesTheProjectFile()
        Programma(Radice())
        g_dp.NomeFile = "assistenza.tcp"
        Dim visti As New List(Of String), allegato As String = Nothing
        Using t As New Timer With {.Interval = 30}
            AddHandler t.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not f.Modal Then Continue For
                                       If TypeOf f Is FrmInvioEMailBgt Then
                                           allegato = CType(f, FrmInvioEMailBgt).EMailAllegato
                                           f.Close()
                                       Else
                                           visti.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                                           f.DialogResult = DialogResult.Yes
                                       End If
                                   Next
                               End Sub
            t.Start()
            Using fo As New Form(), dlg As New SaveFileDialog()
                g_dp.ApriInvioEMailPerAssistenza(fo, dlg, AddressOf g_db.file_salva)
            End Using
        End Using
        Dim f0 As String = Path.Combine(g_dp.DirLavoro, "assistenza.tcp")
        Assert.Equal(f0.Replace("\", "/"), allegato.Replace("\", "/"))
        Assert.True(g_dp.DemoAttiva)
        Assert.False(File.Exists(f0))
        Assert.Equal({"You need to save the current file. Proceed anyway?", "Operation not allowed in DEMO mode"}, visti)
    End Sub

    ''' <summary>
    ''' The 3-D view with the internal forces: the diagrams offered are those of the case picked among
    ''' the cases of the step. With the moment shift the ULS cases hold two diagrams (the shifted Mz+
    ''' apart), the frequent case one; every diagram offered can be drawn.
    ''' </summary>
    <Fact>
    Public Sub BeamViewListsTheDiagramsOfThePickedCase()
        Using d As New Dialogs()
            Programma(Radice())
            Dim r As Integer
            CalcolaTutto(True, r)
            Using f As New DlgTrave3d()
                f.Show()
                f.c_tb_step.Value = 3
                f.c_orisol.Checked = True
                Assert.Equal({"7) SLU", "8) Rara", "9) Freq.", "10) QPerm"}, f.c_cb_pcas.Items.Cast(Of String)())
                Assert.Equal(2, f.c_cb_pses.Items.Count)
                f.c_cb_pcas.SelectedIndex = 2
                Assert.Equal(g_db.so3_lista_diag_da_caso_aut_(8).Select(Function(x) g_db.so3_nomi_ses_da_diag_caso_aut_(x, 8)), f.c_cb_pses.Items.Cast(Of String)())
                f.c_cb_pcas.SelectedIndex = 0
                f.c_cb_pses.SelectedIndex = 1
                Assert.Equal(2, f.c_cb_pses.Items.Count)
            End Using
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' The strand catalogue is written with its defaults on first use; OK adds the chosen strand
    ''' as a cable type whose diameter follows the nominal area (0.6": 1.39 cm2).
    ''' </summary>
    <Fact>
    Public Sub TendonTypeFromTheStrandCatalogue()
        Using d As New Dialogs()
            Programma(Radice())
            Assert.False(File.Exists(g_dp.CtlNomeFile("cacav")))
            Using f As New DlgCatalogoCavi()
                Assert.True(File.Exists(g_dp.CtlNomeFile("cacav")))
                f.Show()
                f.c_trf.GriAttivaRiga(3)
                f.c_bt_ok.PerformClick()
            End Using
            Assert.Equal(2, g_db.tc2_nrotip)
            Assert.Equal("Trefolo 0.6"" (15.2 mm)", g_db.tc2_descr(1))
            Assert.Equal(Math.Sqrt(4 * 1.39 / Math.PI), g_db.tc2_diam(1), 9)
            Dim c As New CtlCaviCap()
            g_dp.CtlLeggi("cacav", c)
            Assert.Equal(5, c.TrfNumero)
            Assert.Equal(1.5, c.Trefolo(4).AreaNominale)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' The materials window edits a copy (slot 1): a class picked in the list shows its strengths
    ''' (fck = 0.83 Rck, fcd = 0.85 fck / 1.5) and reaches the job (slot 0) only through OK.
    ''' </summary>
    <Fact>
    Public Sub MaterialsWindowEditsACopyThatOkKeeps()
        Using d As New Dialogs()
            Programma(Radice())
            Assert.Equal(7, g_db.nr2_N08_ClT_Classe(0))
            Using f As New DlgNormaN08()
                f.Show()
                Assert.Equal("C40/50", f.c_clstra_des.Text)
                Assert.Equal(CStr(Math.Round(0.85 * 415 / 1.5, 2)), f.c_clstra_fcd.Text)
                f.c_clstra_classe.SelectedIndex = 3
                Assert.Equal(3, g_db.nr2_N08_ClT_Classe(1))
                Assert.Equal(7, g_db.nr2_N08_ClT_Classe(0))
                Dim fck As Double = nr3_N08_clT_rck_(-1, 1) * 0.83
                Assert.Equal(CStr(Math.Round(fck, 2)), f.c_clstra_fck.Text)
                Assert.Equal(CStr(Math.Round(0.85 * fck / 1.5, 2)), f.c_clstra_fcd.Text)
                f.c_bt_ok.PerformClick()
            End Using
            Assert.Equal(3, g_db.nr2_N08_ClT_Classe(0))
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' The steel that ArchivioAcc hands back: read only when its confirmation says 1.
    ''' </summary>
    <Fact>
    Public Sub SteelFromTheArchiveHandoffFile()
        Programma(Radice())
        Dim cartella As String = Path.Combine(g_dp.DirCustom, "cemarmato")
        Dim riga = Function(v As String, k As String) v.PadRight(40) & "[" & k & "]"
        File.WriteAllLines(Path.Combine(cartella, "acc_mat_" & g_dp.IniFile & ".tmp"),
            {"ArchivioAcciai", riga("B450A", "cla_denominazione"), riga("4500", "cla_fyk"), riga("2000000", "cla_Es"),
             riga("1.05", "cal_kappa"), riga("0.0225", "cal_euklim"), riga("1.15", "mat_gammaS")})
        Dim com As Integer = -1
        ArA56_impostazionibase(g_dp.IniFile)
        ArA56_letturafiledipassaggio(com)
        Assert.Equal(0, com)
        File.WriteAllText(Path.Combine(cartella, "acc_mat_conferma.tmp "), riga("1", "mat_accettato"))
        ArA56_letturafiledipassaggio(com)
        Assert.Equal(1, com)
        Assert.Equal("B450A", ArA54_cla_denominazione)
        Assert.Equal(4500, ArA54_cla_fyk)
        Assert.Equal(2000000, ArA54_cla_Es)
        Assert.Equal(1.05, ArA54_cal_kappa)
        Assert.Equal(0.0225, ArA54_cal_euklim)
    End Sub

    ''' <summary>
    ''' The double-slope wizard opens with the markers of its sketch hidden (first commit
    ''' StatoArea.Nascosto): none of the 15 red outlines is drawn until a value is changed.
    ''' </summary>
    <Fact>
    Public Sub DoubleSlopeWizardOpensWithItsMarkersHidden()
        Using d As New Dialogs()
            Programma(Radice())
            Using w As New WizDoppiaPendenza()
                w.Show()
                Dim p As CtrPanMappaImmagine = w.c_img_trave
                Using bmp As New Bitmap(p.Width, p.Height)
                    p.DrawToBitmap(bmp, New Rectangle(0, 0, p.Width, p.Height))
                    Dim rossi As Integer = 0
                    For x As Integer = 0 To bmp.Width - 1
                        For y As Integer = 0 To bmp.Height - 1
                            Dim c As Color = bmp.GetPixel(x, y)
                            If c.R > 200 AndAlso c.G < 120 AndAlso c.B < 120 Then rossi += 1
                        Next
                    Next
                    Assert.Equal(0, rossi)
                End Using
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' An edge with a radius is an arc: the top side of the polygon section's 100 x 50 box made a
    ''' half circle of radius 50 adds its 20 chords' area, 50^2 / 2 * 20 sin(pi / 20), up to y 100.
    ''' </summary>
    <Fact>
    Public Sub ArcEdgeOfAPolygonSection()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.se3_aggiungi_sezione(FormaSezione.Poligonale, True)
            g_db.se2_rver(1, 0, 0) = 50
            g_db.se3_sezione_limiti(1, String.Empty, "", 0)
            Assert.Equal(1800 + 1250 * 20 * Math.Sin(Math.PI / 20), g_db.se2_AclG(1), 6)
            Assert.Equal(100, g_db.se2_ymaG(1), 6)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' The same box and arc listed the other way round (the arc on the edge from vertex 2 to 3,
    ''' radius -50): the contour is turned back and keeps its arc on the top side.
    ''' </summary>
    <Fact>
    Public Sub ArcEdgeOfAContourTurnedBack()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.se3_aggiungi_sezione(FormaSezione.Poligonale, True)
            Dim z = {-50, 50, 50, -50}, y = {0, 0, 50, 50}
            For i As Integer = 0 To 3
                g_db.se2_zver(1, 0, i) = z(i) : g_db.se2_yver(1, 0, i) = y(i) : g_db.se2_rver(1, 0, i) = If(i = 2, -50, 0)
            Next
            g_db.se3_sezione_limiti(1, String.Empty, "", 0)
            Assert.Equal(1800 + 1250 * 20 * Math.Sin(Math.PI / 20), g_db.se2_AclG(1), 6)
            Assert.Equal(100, g_db.se2_ymaG(1), 6)
        End Using
    End Sub

    ''' <summary>
    ''' Deleting a case after a compute: the later cases move down with their own diagrams (the rare
    ''' case of the first step, self weight 1.0, takes slot 0) and the conditions keep theirs.
    ''' </summary>
    <Fact>
    Public Sub DeletingACaseAfterAComputeMovesTheLaterCasesWithTheirDiagrams()
        Using d As New Dialogs()
            Programma(Radice())
            Dim r As Integer
            CalcolaTutto(False, r)
            g_db.cs3_elimina_caso(0)
            Dim km As Integer = Array.IndexOf(g_db.so2_progre, 400.0)
            Assert.Equal(288000, g_db.so2_Mz(g_db.cs2_pundgr(0, 2), km), 3)
            Assert.Equal(288000, g_db.so2_Mz(g_db.cd2_pundgr(1, 0, 2), km), 3)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' A row of one tendon or one bar, as the segment commands add it, lands on the row's first end;
    ''' a grid of one row lies at its first y.
    ''' </summary>
    <Fact>
    Public Sub RowsOfOneTendonOrOneBarLandOnTheirFirstEnd()
        Programma(Radice())
        Dim nc As Integer = g_db.cv2_nrocav, nf As Integer = g_db.fr2_nrofer
        Assert.Equal(1, g_db.cv3_aggiungi_cavi_segmento_(1, -10, 8, 10, 8))
        Assert.Equal(2, g_db.cv3_aggiungi_cavi_rettangolo_(2, 1, -10, 12, 10, 12))
        Assert.Equal({-10.0, 8.0, 12.0, 12.0}, {g_db.cv2_Zcav(nc), g_db.cv2_Ycav(nc), g_db.cv2_Ycav(nc + 1), g_db.cv2_Ycav(nc + 2)})
        Assert.Equal(1, g_db.fr3_aggiungi_ferri_segmento_(1, 2, PosizioneFerro.Trave, -10, 5, 10, 5))
        Assert.Equal({-10.0, 5.0}, {g_db.fr2_Zfe1(nf), g_db.fr2_Yfe1(nf)})
    End Sub

    ''' <summary>
    ''' The copy button makes the class picked in the materials window editable (class 17) with the
    ''' strength of that class, fck = 0.83 Rck, not with that of the job's class.
    ''' </summary>
    <Fact>
    Public Sub MaterialsWindowCopiesThePickedClass()
        Using d As New Dialogs()
            Programma(Radice())
            Using f As New DlgNormaN08()
                f.Show()
                f.c_clstra_classe.SelectedIndex = 3
                Dim fck As Double = nr3_N08_clT_rck_(-1, 1) * 0.83
                f.copiaCls_c.PerformClick()
                Assert.Equal(17, g_db.nr2_N08_ClT_Classe(1))
                Assert.Equal(fck, g_db.nr2_N08_ClT_Afck(1), 9)
                Assert.Equal(CStr(Math.Round(fck, 2)), f.c_clstra_fck.Text)
            End Using
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Shear with interface stirrups of their own: the middle field (200 to 600) has no legs, so at
    ''' midspan the stirrup capacity is 0 while the end fields keep theirs.
    ''' </summary>
    <Fact>
    Public Sub ShearWithOwnInterfaceStirrupsAndAFieldWithoutLegs()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.st2_int_ded = 1
            g_db.st2_nrobrc(1) = 0
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(1, r)
            Assert.Equal(0, g_db.ve2_Ty_Res(0, Array.IndexOf(g_db.ve2_progre, 400.0), 1))
            Assert.True(g_db.ve2_Ty_Res(0, Array.IndexOf(g_db.ve2_progre, 100.0), 1) > 0)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' A load of 1000 down at the right end (800) with bearing pads (50 wide) under the in-place
    ''' steps: past the pad the moment is that of the cantilever, -1000 (800 - x).
    ''' </summary>
    <Fact>
    Public Sub LoadAtTheBeamEndWithBearingPads()
        Using d As New Dialogs()
            Programma(Radice())
            For s = 3 To 4
                g_db.sp2_PAppSX(s) = 3 : g_db.sp2_PAppDX(s) = 3
            Next
            g_db.cr3_aggiungi_concentrato_ute(3, 800, -1000, "P")
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(1, r)
            Dim k As Integer = Array.FindIndex(g_db.so2_progre, Function(x) x > 760 AndAlso x < 800)
            Assert.Equal(-1000 * (800 - g_db.so2_progre(k)), g_db.so2_Mz(g_db.cd2_pundgr(3, 4, 2), k), 3)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' Crack width at the bottom as in CrackWidthsAtTheBottomAndAtTheTopFace, with two more bars of
    ''' diameter 2 at y 25: they carry stress in the cracked section (d 35) but lie above hc,ef, so
    ''' rho and sr,max take the 4 bottom bars alone.
    ''' </summary>
    <Fact>
    Public Sub CrackWidthCountsOnlyTheBarsWithinTheEffectiveTensionArea()
        Using d As New Dialogs()
            Programma(Radice())
            Barre(5)
            For i = 4 To 5
                g_db.fr2_Xfe1(i) = 0 : g_db.fr2_Xfe2(i) = 800
                g_db.fr2_Yfe1(i) = 25 : g_db.fr2_Yfe2(i) = 25
                g_db.fr2_Zfe1(i) = 20 * i - 90 : g_db.fr2_Zfe2(i) = 20 * i - 90
                g_db.fr2_Dfer(i) = 2 : g_db.fr2_attivo(i) = 1 : g_db.fr2_posi(i) = PosizioneFerro.Trave
            Next
            g_db.fr2_nrofer = 6
            g_db.cr3_aggiungi_distribuito_ute(3, -20, "q")
            Dim r As Integer
            CalcolaTutto(False, r)
            Dim m As Double = 288000 + 20 * (640 ^ 2 / 8 - 80 ^ 2 / 2)
            Dim es As Double = 2100000, n As Double = es / (220000 * 4.95 ^ 0.3), fctm As Double = 3 * 41.5 ^ (2 / 3)
            Dim a As Double = 4 * Math.PI, a2 As Double = 2 * Math.PI
            Dim x As Double = (-n * (a + a2) + Math.Sqrt((n * (a + a2)) ^ 2 + 80 * n * (a * 55 + a2 * 35))) / 40
            Dim ss As Double = n * m * (55 - x) / (40 * x ^ 3 / 3 + n * a * (55 - x) ^ 2 + n * a2 * (35 - x) ^ 2)
            Dim rho As Double = a / (40 * 12.5)
            Dim eps As Double = Math.Max((ss - 0.4 * fctm / rho * (1 + n * rho)) / es, 0.6 * ss / es)
            Assert.Equal((3.4 * 4 + 0.17 * 2 / rho) * eps, g_db.ve2_Fes_ClT(4, 0, Array.IndexOf(g_db.ve2_progre, 400.0), 1), 9)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' The value shown when the mouse rests on a point of a stored deflection diagram (not in the
    ''' verification mode): the stored deflection, written ten times over (cm to mm), for the z
    ''' deflection as for the y one.
    ''' </summary>
    <Fact>
    Public Sub DiagramPointInfoShowsTheStoredDeflections()
        Programma(Radice())
        g_db.so2_Dy(0, 3) = 0.125 : g_db.so2_Dz(0, 3) = 0.25
        Dim valori As Reflection.MethodInfo = GetType(WinCtr).GetMethod("visualizza_info_diagramma_valori_soll", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        For Each t As TipoSollecitazione In {TipoSollecitazione.DefY, TipoSollecitazione.DefZ}
            Dim a As Object() = {g_db, t, 0, 3, False, 0.0, "", ""}
            Dim atteso As Double = If(t = TipoSollecitazione.DefY, 0.125, 0.25)
            valori.Invoke(Nothing, a)
            Assert.Equal(atteso, CDbl(a(5)))
            Assert.Equal(String.Format("{0:N2}", atteso * 10), a(6))
        Next
    End Sub

    ''' <summary>
    ''' A beam split into 60 segments with a cast-in-place slab asks for 120 automatic self-weight
    ''' loads, past the 100 there is room for: the proposed conditions and the compute say so, and
    ''' the compute stops there and reports the failure.
    ''' </summary>
    <Fact>
    Public Sub TooManyAutomaticSelfWeightLoadsStopTheCompute()
        Using d As New Dialogs()
            Programma(Radice())
            g_db.co2_tipo = TipoCAInOpera.Rettangolo
            g_db.se3_reimposta_ca_in_opera(0, False)
            For k = 1 To 58
                Assert.True(g_db.ln3_inserisci_concio(k * 13.5))
            Next
            Assert.Equal(60, g_db.ln2_ninter)
            ProponiCondizioni()
            ProponiCasiCarico()
            Dim r As Integer
            CalcolaTutto(False, r)
            Assert.Equal(0, r)
            Dim m As String = "Superato dimensionamento massimo.: Numero carichi automatici."
            Assert.Equal({m, m}, d.Seen)
        End Using
    End Sub

End Class
