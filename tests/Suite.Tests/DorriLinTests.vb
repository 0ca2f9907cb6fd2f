Imports System.ComponentModel
Imports System.IO
Imports System.Reflection
Imports System.Text
Imports System.Xml
Imports Xunit
Imports MideVan
Imports MideVan.ProGeo

''' <summary>
''' DorriLin (IS IperFond, 011). Its window and model stop at the expiry check (the drawing control
''' of IperFondForm, the ModIperFond constructor): the tests begin behind it, through Main's steps
''' and the data and rules that the window drives.
''' </summary>
Public Class DorriLinTests

    Private Const Tutti As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static Or BindingFlags.Instance
    Private Shared ReadOnly Avvio As Type = GetType(DorriLin.IperFondForm).Assembly.GetType("DorriLin.IperFond")

    Private Shared Function Chiama(o As Object, nome As String, ParamArray args() As Object) As Object
        Dim t As Type = If(o Is Nothing, Avvio, o.GetType())
        Return t.GetMethod(nome, Tutti).Invoke(o, args)
    End Function

    ''' <summary>Main's program data, as IperFond.Main builds it, started on a fresh root tree.</summary>
    Private Shared Function Avviato(ByRef root As String) As EstDatiProgramma
        If root Is Nothing Then root = TestRoot.Make()
        Directory.CreateDirectory(Path.Combine(root, "help"))
        Directory.CreateDirectory(Path.Combine(root, "manuali"))
        Dim dp As New EstDatiProgramma("|diroot=" & root & "|", Est.LivelloProtezione.Nessuno, "IS IperFond", "pg", "ifo", String.Empty, "19",
            {MideVan03.Chiave.IndiceModulo.DorriLin}, "0001",
            Function(nomcat As String) CType(Chiama(Nothing, "GeneraParametriGlobaliDefault", nomcat), PrmParametri),
            {"DorriLin", "DorriLin_Relazione", "DorriLin_Prinera"}, Nothing, Nothing)
        Avvio.GetField("g_dp", Tutti).SetValue(Nothing, dp)
        Using d As New Dialogs()
            Assert.True(dp.AvvioProgramma())
        End Using
        Return dp
    End Function

    ''' <summary>ProcessaRigaComando on the command line that carries fileinp=nome.</summary>
    Private Shared Function Riga(dp As EstDatiProgramma, root As String, nome As String, d As Dialogs) As Boolean
        GetType(EstDatiProgramma).GetField("m_daticmd", Tutti).SetValue(dp, "|diroot=" & root & "|fileinp=" & nome & "|")
        d.Seen.Clear()
        Return CBool(Chiama(Nothing, "ProcessaRigaComando", dp))
    End Function

    ''' <summary>
    ''' ProcessaRigaComando on an exchange file that comes through a pipe: its first two lines at
    ''' once, the rest once the progress window is open, so that what the window shows as it
    ''' closes (returned) is caught however soon the work ends.
    ''' </summary>
    Private Shared Function Finestra(dp As EstDatiProgramma, root As String, d As Dialogs, righe As String(), ByRef esito As Boolean) As String
        Dim tubo As String = Path.Combine(root, "progra", "dorrilin_3d.tmp")
        File.Delete(tubo)
        Diagnostics.Process.Start("mkfifo", tubo).WaitForExit()
        ' cat passes on to the pipe what the test writes to it.
        Dim avvio As New Diagnostics.ProcessStartInfo("sh", "-c 'exec cat > ""$0""' " & tubo) With {.UseShellExecute = False, .RedirectStandardInput = True}
        Dim cat As Diagnostics.Process = Diagnostics.Process.Start(avvio)
        cat.StandardInput.Write(righe(0) & vbLf & righe(1) & vbLf)
        cat.StandardInput.Flush()
        Dim testo As String = Nothing
        Dim leggi As Func(Of Control, String) = Nothing
        leggi = Function(c) c.Text & String.Concat(c.Controls.Cast(Of Control)().Select(Function(f) "|" & leggi(f)))
        Using t As New Timer With {.Interval = 1}
            AddHandler t.Tick, Sub()
                                   For Each f As FrmMsgEsecuzioneBgt In Application.OpenForms.OfType(Of FrmMsgEsecuzioneBgt)()
                                       AddHandler f.FormClosing, Sub(o, e) testo = leggi(f)
                                       t.Stop()
                                       cat.StandardInput.Write(String.Join(vbLf, righe.Skip(2)) & vbLf)
                                       cat.StandardInput.Close()
                                   Next
                               End Sub
            t.Start()
            esito = Riga(dp, root, "dorrilin_3d.tmp", d)
        End Using
        cat.StandardInput.Close()
        cat.WaitForExit()
        Return testo
    End Function

    Private Shared Sub Rilascia()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>A property or WithEvents control of an object of the program, whatever its access.</summary>
    Private Shared Function Prop(o As Object, nome As String, ParamArray indici() As Object) As Object
        Return o.GetType().GetProperty(nome, Tutti).GetValue(o, indici)
    End Function

    Private Shared Function Segnalati(d As ModIperFondDati) As IEnumerable(Of String)
        Dim el As New ErrAscoltaElenco()
        d.Controlla(el)
        Return Enumerable.Range(0, el.Numero).Select(Function(i) el(i).Testo).ToList()
    End Function

    Private Shared Function Salva(d As ModIperFondDati) As String
        Dim sb As New StringBuilder
        Using w As XmlWriter = XmlWriter.Create(sb)
            d.ConvertiInXml(w, "")
        End Using
        Return sb.ToString()
    End Function

    Private Shared Function NuoviDati() As ModIperFondDati
        Return CType(Activator.CreateInstance(GetType(ModIperFondDati), True), ModIperFondDati)
    End Function

    <Fact>
    Public Sub StartReadsItsOptionsThenStopsAtTheExpiryCheck()
        Dim root As String = Nothing
        Dim dp As EstDatiProgramma = Avviato(root)
        ' The three option sets of Main, the Prinera one read back as the import options.
        Assert.NotNull(dp(0))
        Assert.NotNull(dp(1))
        Dim opz = CType(Chiama(Nothing, "CreaOpzioniImportazioniPrinera"), DBIperFond.OpzioniPrinera)
        Assert.True(opz.QuotaSollecitazioniDaQuotaElemento)
        Assert.Equal(1, opz.TravataQuotaZ)
        Assert.Equal(2, opz.NodoSollecitazioniQuotaZ)
        Assert.Equal(10.0, opz.SottofondoAltezza)
        ' No fileinp: Main goes on to its window, which the expiry check refuses.
        Using d As New Dialogs()
            GetType(EstDatiProgramma).GetField("m_daticmd", Tutti).SetValue(dp, "|diroot=" & root & "|")
            Assert.False(CBool(Chiama(Nothing, "ProcessaRigaComando", dp)))
            Assert.Empty(d.Seen)
        End Using
        Assert.Throws(Of LicenseException)(Function() New DorriLin.IperFondForm())
    End Sub

    <Fact>
    Public Sub CommandLineFilesAreCheckedThenStopAtTheModel()
        Dim root As String = Nothing
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim progra As String = Path.Combine(root, "progra")
        Dim tmp As String = Path.Combine(progra, "dorrilin_3d.tmp")
        Using d As New Dialogs()
            ' A missing file is reported and the program ends.
            Assert.True(Riga(dp, root, "manca.ifo", d))
            Assert.Equal("Errore: Parametro filinp inesistente: " & progra & "/manca.ifo.", d.Seen.Single())
            ' A project file is opened into a new model: the expiry check refuses it, reported.
            File.WriteAllText(Path.Combine(progra, "prova.ifo"), "<x/>")
            Assert.True(Riga(dp, root, "prova.ifo", d))
            Assert.Contains("ModIperFond", d.Seen.Single())
            ' The exchange file of the 3-D frame job: header, then the CosaFare record.
            File.WriteAllLines(tmp, {"senza intestazione"})
            Assert.True(Riga(dp, root, "dorrilin_3d.tmp", d))
            Assert.Equal("Errore: Riga di intestazione non corretta.", d.Seen.Single())
            ' These two refusals end the program with the exchange file still open.
            Rilascia()
            File.WriteAllLines(tmp, {"Prinera - [versione=19]", "1   [nomenodo_nod]"})
            Assert.True(Riga(dp, root, "dorrilin_3d.tmp", d))
            Assert.Equal("Errore: Riga di selezione procedura mancante.", d.Seen.Single())
            Rilascia()
            ' An unknown procedure lets the empty window open.
            File.WriteAllLines(tmp, {"Prinera - [versione=19]", "Altro   [CosaFare]"})
            Assert.False(Riga(dp, root, "dorrilin_3d.tmp", d))
            Assert.Empty(d.Seen)
            ' A single footing or a set of shells is imported into a new model: refused there.
            For Each cosa As String In {"PlintoSingolo", "gusci"}
                File.WriteAllLines(tmp, {"Prinera - [versione=19]", cosa & "   [CosaFare]", "12   [nomenodo_nod]"})
                Assert.True(Riga(dp, root, "dorrilin_3d.tmp", d))
                Assert.Contains("ModIperFond", d.Seen.Single())
            Next
        End Using
    End Sub

    <Fact>
    Public Sub NewSaveAndOpenKeepTheProject()
        ' New: the default footing, whose case CtrlNuovoFile replaces with the NTC 18 approach 2 one.
        Dim d As ModIperFondDati = NuoviDati()
        d.CasAggiungiNTC18Approccio2(True, False, False)
        Assert.Equal(1, d.CasNumero)
        Assert.Equal("NTC 18, SLU Appr. 2", d.CasNome(0))
        Assert.Equal(Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato, d.CasTipoVerificaGeo(0))
        Assert.Equal(0, d.Controlla())
        d.FonForma = G2d.Forma.Circolare
        d.FonCerDiametro = 180
        d.StrNome(1) = "Ghiaia densa"
        d.FalZ0(0) = -300
        d.CasSolNorZ(0, 0) = -90000
        ' Save and open: the data part of the .ifo file, which saved again gives the same file.
        Dim salvato As String = Salva(d)
        Dim letti As ModIperFondDati = NuoviDati()
        Using r As XmlReader = XmlReader.Create(New StringReader(salvato))
            r.MoveToContent()
            letti.ConvertiDaXml(r, "")
        End Using
        Assert.Equal(salvato, Salva(letti))
        Assert.Equal(G2d.Forma.Circolare, letti.FonForma)
        Assert.Equal(180.0, letti.FonCerDiametro)
        Assert.Equal("Ghiaia densa", letti.StrNome(1))
        Assert.Equal(-300.0, letti.FalZ0(0))
        Assert.Equal(-90000.0, letti.CasSolNorZ(0, 0))
        ' A file of another version is refused.
        Using r As XmlReader = XmlReader.Create(New StringReader(salvato.Replace("versione=""2.0""", "versione=""3.0""")))
            r.MoveToContent()
            Assert.Throws(Of ErrXmlConvVersioneException)(Sub() NuoviDati().ConvertiDaXml(r, ""))
        End Using
    End Sub

    <Fact>
    Public Sub DataRulesOfFootingLayersAndCases()
        Dim d As ModIperFondDati = NuoviDati()
        ' Each edit is checked at once: a null side or a rotation of 80 degrees or more is refused.
        Assert.Equal("La fondazione ha lato lungo X nullo.", Assert.Throws(Of ErrDatoInadattoException)(Sub() d.FonRetLatoX = 0).Message)
        d.FonRetLatoX = 200
        Assert.Equal("La fondazione ha rotazione eccessiva.", Assert.Throws(Of ErrDatoInadattoException)(Sub() d.FonRetAngoloRotazione = 85).Message)
        d.FonRetAngoloRotazione = 10
        d.FonRetAsseRotazione = G2d.AsseCartesiano.AsseY
        ' A circular footing counts its diameter, no longer its sides.
        d.ControllaOgniDatoInserito = False
        d.FonForma = G2d.Forma.Circolare
        d.FonCerDiametro = 0
        d.FonRetLatoY = 0
        Assert.Equal(1, d.Controlla())
        d.FonCerDiametro = 150
        Assert.Equal(0, d.Controlla())
        ' Layers: a name and a friction angle under 90 degrees; water tables: unit weight, when active;
        ' cases: no negative seismic coefficient.
        d.StrNome(0) = ""
        d.StrFi(1) = 90
        d.FalGw(0) = 200
        d.CasSismaKhX(0) = -0.1
        Assert.Equal({"Strato senza nome.", "Lo strato 1 non ha nome.", "Angolo di attrito dello strato 2 non valido.",
                      "Peso di volume della falda non valido.", "Coefficiente sismico orizzontale lungo X negativo."},
                     Segnalati(d).Select(Function(t) t.Split("."c)(0) & "."))
        d.StrNome(0) = "Sabbia"
        d.StrFi(1) = 38
        d.FalAttiva(0) = False
        d.CasSismaKhX(0) = 0.1
        Assert.Empty(Segnalati(d))
        d.StrElimina(1)
        d.FalElimina(0)
        d.CasDuplica(0)
        Assert.Equal({1, 0, 2}, {d.StrNumero, d.FalNumero, d.CasNumero})
    End Sub

    <Fact>
    Public Sub DuplicatedCaseHasItsOwnActionFactors()
        ' The Casi tab's "Duplica", then a factor of the copy changed: the case it was copied from
        ' keeps its own.
        Dim d As ModIperFondDati = NuoviDati()
        Dim g As Double = d.CasFsAziGammaG1Sfa(0)
        d.CasDuplica(0)
        d.CasFsAziGammaG1Sfa(1) = g + 0.3
        Assert.Equal({g, g + 0.3}, {d.CasFsAziGammaG1Sfa(0), d.CasFsAziGammaG1Sfa(1)})
    End Sub

    <Fact>
    Public Sub RefusedValueLeavesTheDataAsTheyWere()
        ' As the window's boxes and grids enter them: once the data have passed the check, a value
        ' that it refuses throws the check's message and does not stay (nor is it saved).
        Dim d As ModIperFondDati = NuoviDati()
        d.FonRetLatoX = 200
        Dim salvato As String = Salva(d)
        Assert.Equal("La fondazione ha lato lungo X nullo.", Assert.Throws(Of ErrDatoInadattoException)(Sub() d.FonRetLatoX = 0).Message)
        Assert.StartsWith("Peso di volume della falda non valido.", Assert.ThrowsAny(Of ErrDatoInadattoException)(Sub() d.FalGw(0) = -1).Message)
        Assert.Equal(200.0, d.FonRetLatoX)
        Assert.Equal(salvato, Salva(d))
    End Sub

    <Fact>
    Public Sub EmptiedStratigraphyIsLeftToTheCheck()
        ' Stratigrafia > Svuota: the layers are emptied with no error, and the check names the
        ' missing stratigraphy. Data not valid take what is entered: a layer added to them stays.
        Dim d As ModIperFondDati = NuoviDati()
        d.FonRetLatoX = 200
        d.StrSvuota()
        Assert.Equal(0, d.StrNumero)
        Assert.Equal({"Non è definita una stratigrafia."}, Segnalati(d))
        d.StrAggiungi()
        Assert.Equal(1, d.StrNumero)
    End Sub

    <Fact>
    Public Sub AddedOrInsertedLayerTakesTheDataOfTheLayerItFollows()
        ' The Stratigrafia tab's "Aggiungi": the new layer at the bottom is a copy of the last one,
        ' and so passes the check that each edit runs; an inserted layer copies the one it displaces.
        Dim d As ModIperFondDati = NuoviDati()
        d.StrAggiungi()
        d.StrInserisci(0)
        Assert.Equal({"Sabbia", "Sabbia", "Ghiaia", "Ghiaia"}, Enumerable.Range(0, d.StrNumero).Select(Function(i) d.StrNome(i)))
        Assert.Equal({0.0019, 0.0019, 0.0021, 0.0021}, Enumerable.Range(0, d.StrNumero).Select(Function(i) d.StrGd(i)))
        Assert.Equal(0, d.Controlla())
    End Sub

    <Fact>
    Public Sub AddedWaterTableStartsAtGroundLevelAndGoesDown()
        ' The Falde tab's "Aggiungi": ModIperFondDati adds a table 300 thick, as it adds a layer
        ' 300 thick: from ground level down, never above ground; the next one below the last.
        Dim d As ModIperFondDati = NuoviDati()
        d.FalSvuota()
        d.FalAggiungi()
        d.FalAggiungi()
        Dim z0 As Double = d.StrZ0(0)
        Assert.Equal({z0, z0 - 300, z0 - 350, z0 - 650}, {d.FalZ0(0), d.FalZ1(0), d.FalZ0(1), d.FalZ1(1)})
        Assert.Equal(z0, d.FalZp(0))
    End Sub

    <Fact>
    Public Sub DefaultLayerOfAnImportPassesTheCheck()
        ' The layer that an import from a frame job makes when the catalogue has no default one
        ' (DBIperFond): a new soil given only these values must still be computable.
        Dim d As ModIperFondDati = NuoviDati()
        d.ControllaOgniDatoInserito = False
        d.FalSvuota()
        d.StrSvuota()
        d.StrAggiungi()
        d.StrZ0(0) = 0
        d.StrZ1(0) = -800
        d.StrFi(0) = 30.0
        d.StrSu(0) = 0.2
        d.StrGd(0) = 0.00185
        d.StrGt(0) = 0.00215
        d.StrNome(0) = "Sabbia"
        Assert.Empty(Segnalati(d))
    End Sub

    <Fact>
    Public Sub ProposedCasesAndBulkEditFollowTheDialogs()
        Dim root As String = Nothing
        Avviato(root)
        ' The proposal opens on NTC 18 approach 2, drained, replacing the cases; both conditions
        ' take the second button, undrained alone none.
        Dim dlg As New DorriLin.DlgProponiCasi
        Assert.True(CBool(Prop(dlg, "CasGeneraNTC18Approccio2")))
        Assert.True(CBool(Prop(dlg, "CasEliminaEsistenti")))
        Assert.Equal(Geo.Comportamento.Drenato, Prop(dlg, "CasTipoVerifica"))
        Dim tver As PropertyInfo = dlg.GetType().GetProperty("CasTipoVerifica", Tutti)
        tver.SetValue(dlg, Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato)
        Assert.Equal(Geo.Comportamento.Drenato Or Geo.Comportamento.NonDrenato, tver.GetValue(dlg))
        tver.SetValue(dlg, Geo.Comportamento.NonDrenato)
        Assert.Equal(Geo.Comportamento.Nessuno, tver.GetValue(dlg))
        ' The generators it drives: each appends its cases with one load row; only the first may clear.
        Dim d As ModIperFondDati = NuoviDati()
        d.CasAggiungiDM88(True, False)
        Assert.Equal("D.M.LL.PP. 11/03/88", d.CasNome(0))
        d.CasAggiungiNTC08Approccio1(False, False, False)
        Assert.Equal("NTC 08, SLU Appr. 1, Comb. 2", d.CasNome(2))
        d.CasAggiungiNTC18Equilibrio(False, False, False)
        Assert.Equal(ModIperFond.ModTipoVerificaEqu.Ribaltamento, d.CasTipoVerificaEqu(3))
        d.CasAggiungiNTC18Sollevamento(False, True)
        Assert.Equal(ModIperFond.ModTipoVerificaEqu.Sollevamento, d.CasTipoVerificaEqu(4))
        Assert.True(d.CasSismaAttivo(4))
        Assert.Equal(5, d.CasSolNumeroTotale())
        d.CasAggiungiNTC18Approccio2(True, False, False)
        Assert.Equal(1, d.CasNumero)
        ' Bulk edit: nothing changes until a choice is ticked.
        Dim dm As New DorriLin.DlgModificaCasi
        Assert.Null(Prop(dm, "CasRibaltamento"))
        Assert.Null(Prop(dm, "CasSolV"))
        Prop(dm, "c_rib_dis").Checked = True
        Prop(dm, "c_sol_v_att").Checked = True
        Prop(dm, "c_sol_v").NumValore = -70000.0
        Assert.Equal(False, Prop(dm, "CasRibaltamento"))
        Assert.Equal(-70000.0, Prop(dm, "CasSolV"))
    End Sub

    <Fact>
    Public Sub ComputeChecksTheFootingWithTheFactorsOfItsCase()
        ' The new project loaded with N = 60000 and Hx = 8000, handed to the core as EseguiCalcolo
        ' does: the footing, the soil column, the case with and without its resistance factors.
        Dim d As ModIperFondDati = NuoviDati()
        d.CasAggiungiNTC18Approccio2(True, False, False)
        d.CasSolNorZ(0, 0) = -60000
        d.CasSolNorX(0, 0) = 8000
        d.StrSu(0) = 0.5
        Dim fon As Object = Prop(d, "Fondazione")
        Dim sdg As GeoSondStrPiana2d = CType(Prop(d, "Stratigrafia"), GeoStrPiana2d).SondaggioVerticale()
        Dim pol As G3dPunto = CType(Chiama(fon, "PuntoSollecitazioni"), G3dPunto)
        Dim casi As New List(Of GeoDatiFondSupCasoCarico)
        For Each usa As Boolean In {True, False}
            Dim c As New GeoDatiFondSupCasoCarico With {.UsaFsFondSup = usa, .FsFondSup = CType(Prop(Prop(d, "Caso", 0), "FsFondSup"), Geo.FsFondSup), .SolPunto = pol, .SolNumero = 1}
            c.SolValore(0) = New SdcSestettoSol With {.NorZ = d.CasSolNorZ(0, 0), .NorX = d.CasSolNorX(0, 0)}
            casi.Add(c)
        Next
        Dim opz As New GeoFondSup.OpzCalcolo With {.McCapPorDren = CType(Prop(d, "McCapPorDren"), Geo.McFondSupCapPorDren),
            .BaseDeltaSuFi = d.McResScoBaseDeltaSuFi, .BaseAderenzaSuSu = d.McResScoBaseAderenzaSuSu}
        ' Drained: gamma R = 2.3 divides the capacity above the overburden, 1.1 the base sliding resistance.
        Dim dr As GeoDatiFondSupVerDrenRett() = GeoFondSup.CalcolaVerificheDrenate(CType(fon, IGeoFondSupRettangolare), sdg, casi, opz, New ErrAscoltaEccezione())
        Dim q1 As Double = dr(0).DatiCapPort(0).PresQ1
        Assert.Equal(2.3, d.CasFsFondGammaRv(0))
        Assert.Equal((dr(1).DatiCapPort(0).PresQlim - q1) / 2.3, dr(0).DatiCapPort(0).PresQlim - q1, 9)
        ' The base is that of the blinding layer (10 thick, 10 out: 270 x 270), narrowed by the
        ' eccentricity of Hx acting 90 above it.
        Assert.Equal(60000 / (270.0 * (270 - 2 * 8000.0 * 90 / 60000)), dr(0).DatiCapPort(0).PresQapp, 9)
        Assert.True(dr(0).DatiCapPort(0).VerOk)
        Assert.InRange(dr(1).DatiResScor(0).VerFs / dr(0).DatiResScor(0).VerFs, 1.09, 1.1)
        ' Undrained on su = 0.5: the factored check is the tighter one.
        Dim nd As GeoDatiFondSupVerNonDrenRett() = GeoFondSup.CalcolaVerificheNonDrenate(CType(fon, IGeoFondSupRettangolare), sdg, casi, opz, New ErrAscoltaEccezione())
        Assert.Equal(0.5, nd(0).DatiCapPort(0).TerSuMedio)
        Assert.True(nd(0).DatiCapPort(0).VerFs < nd(1).DatiCapPort(0).VerFs)
        ' Overturning about the edges of the footing: Hx at the load point 80 above the base,
        ' N with its lever of half the side.
        Dim mrib, msta As Double
        Geo.EquilibrioRibaltamento(casi(0).SolValore(0), pol, G3dVettore.VersoreJy,
            CType(Chiama(Chiama(fon, "RetPareteXPos"), "PuntoMedioLatoYNeg"), G3dPunto),
            CType(Chiama(Chiama(fon, "RetPareteXNeg"), "PuntoMedioLatoYNeg"), G3dPunto), Nothing, mrib, msta)
        Assert.Equal(8000.0 * 80, mrib, 6)
        Assert.Equal(60000.0 * 125, msta, 6)
    End Sub

    <Fact>
    Public Sub SlidingTakesTheActionFactorOnceOnTheActiveThrust()
        ' The new project's footing sliding under Hx = 8000, the thrusts on its sides counted in
        ' full: the unfavourable G1 factor 1, 2, 3 multiplies the active thrust once, so the net
        ' side resistance kp - gamma ka falls by equal steps (it fell by ka (gamma² - 1)).
        Dim d As ModIperFondDati = NuoviDati()
        Dim fon As Object = Prop(d, "Fondazione")
        Dim sdg As GeoSondStrPiana2d = CType(Prop(d, "Stratigrafia"), GeoStrPiana2d).SondaggioVerticale()
        Dim casi As New List(Of GeoDatiFondSupCasoCarico)
        For Each g As Double In {1.0, 2.0, 3.0}
            Dim c As New GeoDatiFondSupCasoCarico With {.UsaFsAzioni = True, .SolPunto = CType(Chiama(fon, "PuntoSollecitazioni"), G3dPunto), .SolNumero = 1}
            c.FsAzioni.GammaG1Sfa = g
            c.SolValore(0) = New SdcSestettoSol With {.NorZ = -60000, .NorX = 8000}
            casi.Add(c)
        Next
        Dim opz As New GeoFondSup.OpzCalcolo With {.CoefKaScorrimento = 1, .CoefKpScorrimento = 1}
        Dim rp As Double() = {0, 1, 2}.Select(Function(i) GeoFondSup.CalcolaVerificheDrenate(CType(fon, IGeoFondSupRettangolare), sdg, casi, opz, New ErrAscoltaEccezione())(i).DatiResScor(0).ScorHlimp).ToArray()
        Assert.True(rp(2) > 0)
        Assert.True(rp(1) < rp(0))
        Assert.Equal(rp(0) - rp(1), rp(1) - rp(2), 6)
    End Sub

    <Fact>
    Public Sub TiltedFootingDropsAndThickensAlongTheSideItSlopes()
        ' 200 x 300, 80 high, base tilted 10 degrees: about X the base slopes along y (the drawing's
        ' 300 tan 10 = 52.9), about Y along x; the bearing centre the core reads (below the 10 of
        ' blinding) drops by half that side's rise, and the footing weighs its trapezoidal prism.
        Dim d As ModIperFondDati = NuoviDati()
        d.FonRetLatoX = 200
        d.FonRetLatoY = 300
        d.FonRetAngoloRotazione = 10
        Dim fon As Object = Prop(d, "Fondazione")
        Dim t As Double = Math.Tan(10 * Math.PI / 180)
        For Each c In {(G2d.AsseCartesiano.AsseX, 300.0), (G2d.AsseCartesiano.AsseY, 200.0)}
            d.FonRetAsseRotazione = c.Item1
            Assert.Equal(-0.5 * c.Item2 * t - 10, CType(fon, IGeoFondSup).Centro.z, 9)
            Assert.Equal(0.5 * (160 + c.Item2 * t) * 200 * 300 * 0.0025, CDbl(Chiama(fon, "PesoFondazione")), 6)
        Next
        ' Tilted the other way, the other edge drops as far: the same weight.
        d.FonRetAngoloRotazione = -10
        Assert.Equal(0.5 * (160 + 200 * t) * 200 * 300 * 0.0025, CDbl(Chiama(fon, "PesoFondazione")), 6)
    End Sub

    <Fact>
    Public Sub ImportDialogReadsTheSourceAndTheShells()
        ' The import dialog: the source, and the shells as a list of ids and ranges.
        Dim dlg As New DorriLin.DlgImportaAltelin
        Dim gusci As PropertyInfo = dlg.GetType().GetProperty("OriDWGusciId", Tutti)
        Prop(dlg, "c_dwm_idgu").Text = "9, 3-5"
        Assert.Equal({9, 3, 4, 5}, CType(gusci.GetValue(dlg), Integer()))
        gusci.SetValue(dlg, New Integer() {7, 1, 2, 3})
        Assert.Equal("7,1-3", Prop(dlg, "c_dwm_idgu").Text)
        Prop(dlg, "c_imp3").Checked = True
        Assert.Equal(DatiIperFond.OrigineDati.GusciPrinera, Prop(dlg, "Origine"))
    End Sub

    <Fact>
    Public Sub BatchImportsRunInTheProgressWindowWhichClosesByItself()
        ' A 3-D frame job in the working folder; the exchange file lists the footings or beams.
        Dim root As String = Path.GetDirectoryName(Path.GetDirectoryName(Lavoro3D.Scrivi()))
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim fatto As Boolean
        Dim testa As String = "Prinera - [versione=19]"
        Using d As New Dialogs()
            ' The line after CosaFare is the count: a node written there is no selection.
            Assert.Equal("Esecuzione||Non sono stati selezionati nodi.||Chiudi",
                         Finestra(dp, root, d, {testa, "PlintoMultiplo   [CosaFare]", "12   [nomenodo_nod]"}, fatto))
            Assert.True(fatto)
            ' Nodes after the count: the work goes on to the footing model, which the expiry check
            ' refuses; the window closes by itself all the same and the program ends.
            Dim lic As String = "Can't find run-time license for MideVan.ProGeo.ModIperFond"
            Assert.Equal("Esecuzione||*** AVVIO PROCEDURA ***" & vbLf & "Generazione file per ""Esplora Progetto""" & vbLf & lic & "||Chiudi",
                         Finestra(dp, root, d, {testa, "PlintoMultiplo   [CosaFare]", "2   [numero_nodi]", "1   [nomenodo_nod]", "3   [nomenodo_nod]"}, fatto))
            Assert.True(fatto)
            ' Beams: the structure file of the frame job is read first.
            Assert.Equal("Esecuzione||*** AVVIO PROCEDURA ***" & vbLf & "Lettura file struttura" & vbLf & "Generazione file per ""Esplora Progetto""" & vbLf & lic & "||Chiudi",
                         Finestra(dp, root, d, {testa, "TraveMultipla   [CosaFare]", "1   [numero_elementi]", "1   [id_elemento]"}, fatto))
            Assert.True(fatto)
            Assert.Empty(d.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub ReportOptionsAreSavedOnOkAndRestoredOnCancel()
        Dim root As String = Nothing
        Dim dp As EstDatiProgramma = Avviato(root)
        ' OK writes the dialog into the report options and saves them: the next start reads them.
        Dim dlg As New DorriLin.DlgOpzioniRelazione
        Assert.Equal(800D, Prop(dlg, "c_i0").Value)
        Prop(dlg, "c_i0").Value = 1200D
        Prop(dlg, "c_b0").Checked = False
        Chiama(dlg, "c_bt_ok_Click", Nothing, EventArgs.Empty)
        Assert.Equal(1200, dp(1).ParInteger(0))
        dp = Avviato(root)
        Assert.Equal(1200, dp(1).ParInteger(0))
        Assert.False(dp(1).ParBoolean(0))
        ' Reset puts the defaults in at once; cancel brings back what was there before.
        dlg = New DorriLin.DlgOpzioniRelazione
        Assert.Equal(1200D, Prop(dlg, "c_i0").Value)
        Chiama(dlg, "c_bt_re_Click", Nothing, EventArgs.Empty)
        Assert.Equal(800, dp(1).ParInteger(0))
        Chiama(dlg, "c_bt_canc_Click", Nothing, EventArgs.Empty)
        Assert.Equal(1200, dp(1).ParInteger(0))
    End Sub

    <Fact>
    Public Sub LayersAreExportedToTheLocalCatalogueAndImportedBack()
        Dim root As String = Nothing
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim d As ModIperFondDati = NuoviDati()
        d.StrNome(0) = "Limo"
        d.StrNome(1) = "Ghiaia"
        d.StrZ1(1) = -900
        d.StrFi(1) = 38
        d.FalZ0(0) = -250
        ' The catalogue windows draw the soil column, which the expiry check refuses; behind them,
        ' the layers go into an entry of the local catalogue file and come back from it.
        Dim cat As New CtlStratigrafie()
        cat.StrAggiungi(d.StrCopiaDatiCtl())
        dp.CtlScriviLocale("stratigrafie", cat)
        Dim letto As New CtlStratigrafie()
        dp.CtlLeggiLocale("stratigrafie", letto)
        Dim letti As ModIperFondDati = NuoviDati()
        letti.StrCopiaDatiCtl(letto.Stratigrafia(0))
        Assert.Equal({"Limo", "Ghiaia"}, {letti.StrNome(0), letti.StrNome(1)})
        Assert.Equal({-900.0, 38.0, -250.0}, {letti.StrZ1(1), letti.StrFi(1), letti.FalZ0(0)})
    End Sub

    <Fact>
    Public Sub SaveAllNamesItsFilesAfterTheImportedElement()
        Dim root As String = Nothing
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim lav As String = root & "/lavori/lav001"
        ' Save all (DBIperFond.SalvaTutto, whose model is behind the expiry check) names the files
        ' after the element the footing came from, in the folder "fondaz" of the job; the project
        ' explorer keeps the names without the folder.
        Dim f As String = Nothing, fx As String = Nothing, fr As String = Nothing, ft As String = Nothing
        Dim du As New DatiIperFond With {.Origine = DatiIperFond.OrigineDati.NodoPrinera, .OriDWNodoNome = 12}
        dp.NomiFileSalvaTutto("cpo_" & du.OriDwDescFile, Nothing, Nothing, "rtf", Nothing, False, String.Empty, f, fx, fr, ft)
        Assert.Equal({lav, "pg_cpo_NODO_N12.ifo", "pg_cpo_NODO_N12.rtf", ""}, {f, fx, fr, ft})
        du = New DatiIperFond With {.Origine = DatiIperFond.OrigineDati.TravataPrinera, .OriDWTravataId = 3, .OriDWTravataDesc = "trave fondazione"}
        dp.NomiFileSalvaTutto("cpo_" & du.OriDwDescFile, Nothing, Nothing, "rtf", Nothing, True, "fondaz", f, fx, fr, ft)
        Assert.Equal({lav & "/fondaz/pg_cpo_TRAVE_trave_fondazione_ID003.ifo", lav & "/fondaz/pg_cpo_TRAVE_trave_fondazione_ID003.rtf"}, {fx, fr})
    End Sub

    <Fact>
    Public Sub SeismicWizardTakesTheSiteOfTheFrameJob()
        Dim root As String = Path.GetDirectoryName(Path.GetDirectoryName(Lavoro3D.Scrivi()))
        Avviato(root)
        ' The wizard reads the site of the frame job: Milan, ag = 0.05 g and F0 = 2.6 at the ULS.
        Dim frm As New EstFrmPrineraNTC18ParSpe
        Chiama(frm, "c_imp_altelin_Click", Nothing, EventArgs.Empty)
        Assert.Equal("Milano", frm.SpeLocalita)
        Assert.Equal(0.05, frm.SpeSLUAgInG, 4)
        Assert.Equal(2.6, frm.SpeSLUF0)
        ' Subsoil C by default: Ss = 1.70 - 0.60 * F0 * ag / g = 1.622, capped at 1.50.
        Assert.Equal(1.5, frm.SpeSLUCoeAmplificazioneSottosuolo)
        ' Both categories given (T1, C), the case gets kh = beta_s * Ss * St * ag / g on both axes:
        ' 0.20 * 1.50 * 1 * 0.05.
        Dim d As ModIperFondDati = NuoviDati()
        d.CasImpostaNTC18SismaKh(0, frm.SpeCategoriaTopografica, frm.SpeCategoriaSottosuolo, frm.SpeSLUF0, frm.SpeSLUAg, 1, 1)
        Assert.Equal(0.015, d.CasSismaKhX(0), 5)
        Assert.Equal(0.015, d.CasSismaKhY(0), 5)
    End Sub

    <Fact>
    Public Sub SoilTypeDialogGivesTheLayerItsClass()
        Dim d As ModIperFondDati = NuoviDati()
        Dim dlg As New DorriLin.DlgTipoTerreno With {.TerTipo = d.StrTipo(0), .TerClasseTerreno = d.StrClasseTerreno(0), .TerClasseRoccia = d.StrClasseRoccia(0)}
        Dim cte As Object = Prop(dlg, "c_cte")
        ' Picking a subgroup (high-plasticity clay, CH) brings its group and category along.
        Prop(cte, "c_ter_sot").SelectedIndex = CInt(GeoClasseTerreno.SUSottoGruppo.CH)
        Assert.Equal(GeoClasseTerreno.SUGruppo.H, dlg.TerClasseTerreno.Gruppo)
        Assert.Equal(CInt(GeoClasseTerreno.SUGruppo.H), Prop(cte, "c_ter_gru").SelectedIndex)
        Assert.Equal(CInt(GeoClasseTerreno.SUCategoria.TerraAGranaFine), Prop(cte, "c_ter_cat").SelectedIndex)
        ' The rock page (in the shown window) makes it a rock; OK hands both back to the layer grid.
        dlg.Show()
        Prop(cte, "c_tab").SelectedIndex = 1
        Chiama(dlg, "c_ok_Click", Nothing, EventArgs.Empty)
        Assert.Equal(DialogResult.OK, dlg.DialogResult)
        d.StrTipo(0) = dlg.TerTipo
        d.StrClasseTerreno(0) = dlg.TerClasseTerreno
        Assert.Equal(Geo.TipoTerreno.Roccia, d.StrTipo(0))
        Assert.Equal(GeoClasseTerreno.SUSottoGruppo.CH, d.StrClasseTerreno(0).Sottogruppo)
    End Sub

    <Fact>
    Public Sub ReportOptionsResetThenClosedByTheWindowAreRestored()
        Dim root As String = Nothing
        Dim dp As EstDatiProgramma = Avviato(root)
        dp(1).ParInteger(0) = 1200
        Using dlg As New DorriLin.DlgOpzioniRelazione
            dlg.Show()
            Chiama(dlg, "c_bt_re_Click", Nothing, EventArgs.Empty)
            Assert.Equal(800, dp(1).ParInteger(0))
            ' The window's close box, not Annulla.
            dlg.Close()
        End Using
        Assert.Equal(1200, dp(1).ParInteger(0))
    End Sub

End Class
