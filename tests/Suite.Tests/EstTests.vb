Imports System.IO
Imports System.Reflection
Imports Xunit
Imports MideVan

''' <summary>
''' Answers the modal windows that the Est layer opens, in the order given: a message box gets a
''' button, a file dialog gets a path (and a filter), any other form what the test does with it.
''' Message boxes with no answer left are closed; all their texts are kept.
''' </summary>
Friend Class Risposte
    Implements IDisposable

    Public ReadOnly Testi As New List(Of String)
    Private ReadOnly m_coda As New Queue(Of Func(Of Form, Boolean))
    Private ReadOnly m_visti As New HashSet(Of Form)
    Private WithEvents Orologio As New Timer With {.Interval = 40}

    Public Sub New(ParamArray risp As Func(Of Form, Boolean)())
        For Each r As Func(Of Form, Boolean) In risp
            m_coda.Enqueue(r)
        Next
        Orologio.Start()
    End Sub

    Private Shared Function Testo(f As Form) As String
        Dim c As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(c Is Nothing, Nothing, CStr(c.GetValue(f)))
    End Function

    Public Shared Function Bottone(r As DialogResult) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If Testo(f) Is Nothing Then Return False
                   f.DialogResult = r
                   Return True
               End Function
    End Function

    Public Shared Function FileScelto(dlg As FileDialog, percorso As String, Optional filtro As Integer = 0) As Func(Of Form, Boolean)
        Dim t As Type = GetType(FileDialog)
        Dim fl As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance
        Return Function(f As Form)
                   If t.GetField("form", fl).GetValue(dlg) IsNot f Then Return False
                   If filtro > 0 Then DirectCast(t.GetField("fileTypeComboBox", fl).GetValue(dlg), ComboBox).SelectedIndex = filtro - 1
                   DirectCast(t.GetField("fileNameComboBox", fl).GetValue(dlg), ComboBox).Text = percorso
                   t.GetMethod("OnClickOpenSaveButton", fl).Invoke(dlg, {dlg, EventArgs.Empty})
                   Return True
               End Function
    End Function

    Private Sub Orologio_Tick(sender As Object, e As EventArgs) Handles Orologio.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Not f.Visible Then Continue For
            Dim tx As String = Testo(f)
            If tx IsNot Nothing AndAlso m_visti.Add(f) Then Testi.Add(tx)
            If m_coda.Count > 0 AndAlso m_coda.Peek()(f) Then
                m_coda.Dequeue()
            ElseIf tx IsNot Nothing Then
                f.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Orologio.Dispose()
    End Sub

End Class

''' <summary>
''' The Est layer (010): program start, file commands, parameters, catalogues, imports and
''' support forms, driven as the programs drive them.
''' </summary>
Public Class EstTests

    ''' <summary>The start takes its language from the UI culture: the tests run in English.</summary>
    Public Sub New()
        Threading.Thread.CurrentThread.CurrentUICulture = Globalization.CultureInfo.InvariantCulture
    End Sub

    ''' <summary>The start of a program as 011 Main builds it, on a given command line and level.</summary>
    Private Shared Function Programma(cmd As String, liv As Est.LivelloProtezione) As EstDatiProgramma
        Return New EstDatiProgramma(cmd, liv, "PROVA", "pv", "prv", "19",
            {MideVan03.Chiave.IndiceModulo.DorriLin}, "0001",
            Function(nomcat As String) If(nomcat = "Fondazioni", ProGeo.ModIperFondOpzioni.CreaParametriDefault(), Nothing),
            {"Fondazioni"}, Nothing, Nothing)
    End Function

    ''' <summary>TestRoot's tree with the lower-case help and manuali folders that the folder check asks for.</summary>
    Private Shared Function Radice() As String
        Dim root As String = TestRoot.Make()
        Directory.CreateDirectory(Path.Combine(root, "help"))
        Directory.CreateDirectory(Path.Combine(root, "manuali"))
        Return root
    End Function

    <Fact>
    Public Sub StartReadsFoldersAndGlobalParameters()
        Dim root As String = Radice()
        File.WriteAllText(Path.Combine(root, "lavori/lav001/parametrilavoro"), "daN8m3 [coeff_winkler]" & vbCrLf)
        Dim dp As EstDatiProgramma = Programma("|diroot=" & root & "|", Est.LivelloProtezione.Nessuno)
        Using r As New Risposte()
            Assert.True(dp.AvvioProgramma())
        End Using
        Assert.Equal(root & "/lavori/lav001", dp.DirLavoro.Replace("\", "/"))
        Assert.Equal("lav001", dp.NomeLavoro)
        Assert.False(dp.DemoAttiva)
        ' The job's units: only the Winkler coefficients change, the specific weights keep theirs.
        Assert.Equal(3, dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.CoefficientiDiWinkler))
        Assert.Equal(0, dp.UnitaMisura.IndiceTipologia(UMisConvenzioni.Tipologia.PesiDiVolume))
        ' The global parameters come from their defaults and are written to custom/pv_carpe.xml.
        Assert.NotNull(dp(0))
        Assert.True(File.Exists(Path.Combine(root, "custom", "pv_carpe.xml")))
        Assert.Equal("pv_nuovo.prv", dp.NomeFile)
        ' The catalogues are prepared: the job's stratigraphy is the default of the global one.
        Dim glo As CtlStratigrafia = dp.CtlStratigrafiaPredefinita()
        Assert.NotNull(glo)
        Assert.Equal(glo.Nome, dp.CtlStratigrafiaPredefinitaLocale().Nome)
        Assert.True(File.Exists(dp.CtlNomeFileLocale("stratigrafie").Replace("\", "/")))
    End Sub

    <Fact>
    Public Sub StartOnAFirstRunCreatesTheFoldersAndAppliesTheProtection()
        ' Only the program folder: an autonomous first run creates the rest.
        Dim root As String = Path.Combine(Path.GetTempPath(), "suite_" & Guid.NewGuid().ToString("N").Substring(0, 8)).ToLower()
        Directory.CreateDirectory(Path.Combine(root, "progra"))
        Dim dp As EstDatiProgramma = Programma("|diroot=" & root & "|autonomo=1|", Est.LivelloProtezione.PasswordSecca)
        Using r As New Risposte()
            Assert.True(dp.AvvioProgramma())
        End Using
        Assert.True(dp.PrimaEsecuzioneEseguita)
        Assert.True(Directory.Exists(Path.Combine(root, "custom")))
        Assert.True(Directory.Exists(dp.DirLavoro.Replace("\", "/")))
        ' No password file: the program runs in demo mode.
        Assert.True(dp.DemoAttiva)

        ' The free level still meets the expiry check of the release test, which refuses this build.
        dp = Programma("|diroot=" & root & "|", Est.LivelloProtezione.Libera)
        Using r As New Risposte()
            Assert.True(dp.AvvioProgramma())
        End Using
        Assert.True(dp.DemoAttiva)
        Assert.False(dp.LiberaAttiva)
        ' Demo mode refuses saving and opening before any dialog.
        Dim scritti As New List(Of String)
        Using r As New Risposte()
            Assert.False(dp.ProgSalvaFile(New SaveFileDialog(), Sub(nf) scritti.Add(nf), True))
            Assert.False(dp.ProgApriDXF(New OpenFileDialog(), "", True))
            Assert.Equal(2, r.Testi.Count)
            Assert.All(r.Testi, Sub(t) Assert.Equal("Operation not allowed in DEMO mode", t))
        End Using
        Assert.Empty(scritti)
    End Sub

    Private Shared Function Avviato(root As String) As EstDatiProgramma
        Dim dp As EstDatiProgramma = Programma("|diroot=" & root & "|", Est.LivelloProtezione.Nessuno)
        Using r As New Risposte()
            Assert.True(dp.AvvioProgramma())
        End Using
        Return dp
    End Function

    <Fact>
    Public Sub FileCommandsAskNamesAndTheSavePrompt()
        Dim root As String = Radice()
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim lav As String = Path.Combine(root, "lavori", "lav001")
        Dim scritti As New List(Of String), letti As New List(Of String)
        Dim salva As Deleg.SubStr = Sub(nf)
                                        File.WriteAllText(nf, "dati " & scritti.Count)
                                        scritti.Add(Path.GetFileName(nf))
                                    End Sub
        Dim apri As Deleg.SubStr = Sub(nf) letti.Add(File.ReadAllText(nf))
        Dim sv As New SaveFileDialog(), op As New OpenFileDialog()
        ' The file the program starts with is saved through Save As too.
        Using r As New Risposte(Risposte.FileScelto(sv, Path.Combine(lav, "avvio.prv")))
            Assert.True(dp.ProgSalvaFile(sv, Sub(nf) File.WriteAllText(nf, ""), True))
        End Using
        Assert.Equal("avvio.prv", dp.NomeFile)
        ' The program starts with a new file, named in its language.
        Assert.True(dp.ProgNuovoFile(sv, salva, False, True))
        Assert.Equal("pv_new_file.prv", dp.NomeFile)

        ' A file with the new-file name is saved through Save As.
        Using r As New Risposte(Risposte.FileScelto(sv, Path.Combine(lav, "primo.prv")))
            Assert.True(dp.ProgSalvaFile(sv, salva, True))
        End Using
        Assert.Equal("primo.prv", dp.NomeFile)
        Assert.Equal(lav, dp.CartellaFile.Replace("\", "/"))

        ' Leaving after a change asks first: Yes saves in place, Cancel stays, No leaves.
        dp.DatiModificati = True
        Using r As New Risposte(Risposte.Bottone(DialogResult.Yes), Risposte.Bottone(DialogResult.Cancel), Risposte.Bottone(DialogResult.No))
            Assert.False(dp.ProgEsciFile(sv, salva, True, True))
            Assert.False(dp.DatiModificati)
            dp.DatiModificati = True
            Assert.True(dp.ProgEsciFile(sv, salva, True, True))
            Assert.False(dp.ProgEsciFile(sv, salva, True, True))
            Assert.Equal(3, r.Testi.Count)
            Assert.Equal("Save changes to primo.prv?", r.Testi(0))
        End Using
        Assert.Equal({"primo.prv", "primo.prv"}, scritti)

        ' New with No drops the changes and takes the new-file name back.
        Using r As New Risposte(Risposte.Bottone(DialogResult.No))
            Assert.True(dp.ProgNuovoFile(sv, salva, True, True))
        End Using
        Assert.Equal("pv_new_file.prv", dp.NomeFile)
        Assert.False(dp.DatiModificati)

        ' Open reads the chosen file; Save As writes under the new name.
        Using r As New Risposte(Risposte.FileScelto(op, Path.Combine(lav, "primo.prv")),
                                Risposte.FileScelto(sv, Path.Combine(lav, "secondo.prv")))
            Assert.True(dp.ProgApriFile(op, sv, apri, salva, True, True))
            Assert.Equal("primo.prv", dp.NomeFile)
            Assert.True(dp.ProgSalvaFileConNome(sv, salva, True))
        End Using
        Assert.Equal({"dati 1"}, letti)
        Assert.Equal("secondo.prv", dp.NomeFile)
        Assert.True(File.Exists(Path.Combine(lav, "secondo.prv")))

        ' An open that fails is reported and keeps the current file.
        Using r As New Risposte(Risposte.FileScelto(op, Path.Combine(lav, "primo.prv")))
            Assert.False(dp.ProgApriFile(op, sv, Sub(nf) Throw New IOException("illeggibile"), salva, True, True))
            Assert.EndsWith("illeggibile", r.Testi.Single())
        End Using
        Assert.Equal("secondo.prv", dp.NomeFile)
    End Sub

    ''' <summary>Answers the parameter editor: changes a value, asks to save as default, then the given button.</summary>
    Private Shared Function Editore(valore As Double, salva As Boolean, r As DialogResult) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   Dim ed As EstFrmParametri = TryCast(f, EstFrmParametri)
                   If ed Is Nothing Then Return False
                   ed.InfoParametri.ParDouble(1) = valore
                   ed.Controls.OfType(Of Panel)().Single().Controls.OfType(Of CheckBox)().Single().Checked = salva
                   ed.DialogResult = r
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub GlobalParametersAreEditedAndKept()
        Dim root As String = Radice()
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim base As Double = dp(0).ParDouble(1)
        ' Cancel leaves the live set; OK without saving changes it for this run only.
        Using r As New Risposte(Editore(0.5, True, DialogResult.Cancel), Editore(0.25, False, DialogResult.OK))
            Assert.False(dp.ApriGestioneParametriGlobali(0, Nothing, Nothing))
            Assert.Equal(base, dp(0).ParDouble(1))
            Assert.True(dp.ApriGestioneParametriGlobali("Fondazioni", Nothing, Nothing))
        End Using
        Assert.Equal(0.25, dp(0).ParDouble(1))
        Assert.False(dp.ApriGestioneParametriGlobali("Altro", Nothing, Nothing))
        Assert.Equal(base, Avviato(root)(0).ParDouble(1))

        ' Saved as default, the value is read at the next start; the model options take it from there.
        Using r As New Risposte(Editore(0.75, True, DialogResult.OK))
            Assert.True(dp.ApriGestioneParametriGlobali(0, Nothing, Nothing))
        End Using
        Dim dopo As EstDatiProgramma = Avviato(root)
        Assert.Equal(0.75, dopo(0).ParDouble(1))
        dp(0).ParDouble(1) = 0.125
        dp.SalvaParametriGlobali(0, Nothing)
        Assert.Equal(0.125, Avviato(root)(0).ParDouble(1))
    End Sub

    ''' <summary>The options window (Strumenti > Opzioni) shows OK and Annulla inside itself.</summary>
    <Fact>
    Public Sub ParameterEditorShowsItsButtonsInsideTheWindow()
        Using f As New EstFrmParametri()
            f.Show()
            Dim pan As Panel = f.Controls.OfType(Of Panel)().Single()
            Assert.Equal(f.ClientSize.Width, pan.Width)
            Assert.Equal(2, pan.Controls.OfType(Of Button)().Count())
            For Each b As Button In pan.Controls.OfType(Of Button)()
                Assert.InRange(b.Right, b.Width, pan.ClientSize.Width)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub ReportAndDrawingFiles()
        Dim root As String = Radice()
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim lav As String = Path.Combine(root, "lavori", "lav001")
        Dim sv As New SaveFileDialog(), op As New OpenFileDialog()

        ' The report is behind the expiry check: its generation is refused after the name is asked.
        Using r As New Risposte(Risposte.FileScelto(sv, Path.Combine(lav, "rel.rtf"), 1))
            dp.ProgSalvaRelazione(sv, Function() New RelRelazione(), False, False, "")
            Assert.StartsWith("Unable to generate the report.", r.Testi.Single())
        End Using
        Assert.False(File.Exists(Path.Combine(lav, "rel.rtf")))

        ' Drawing data: the DXF writer and reader are behind the expiry check too. The save
        ' reports the refusal with the chosen name; the open lets it through.
        Dim dati As New DXFDati
        dati.AggiungiLayer(New Dxf.DXFLayer With {.Name = "Muri", .Color = 1})
        Using r As New Risposte(Risposte.FileScelto(sv, Path.Combine(lav, "dis.dxf")), Risposte.FileScelto(op, Path.Combine(lav, "dis.dxf")))
            dp.ProgSalvaDXF(sv, dati)
            Assert.StartsWith("Unable to save file """ & Path.Combine(lav, "dis.dxf"), r.Testi.Single())
            Assert.Throws(Of ComponentModel.LicenseException)(Function() dp.ProgApriDXF(op, New DXFDati(), True))
        End Using

        ' Choosing a drawing that is not there is refused (past the dialog's own check).
        op.CheckFileExists = False
        Dim nf As String = ""
        Using r As New Risposte(Risposte.FileScelto(op, Path.Combine(lav, "manca.dxf")), Risposte.FileScelto(op, Path.Combine(lav, "dis.dxf")))
            Assert.False(dp.ProgApriDXF(op, nf, True))
            Assert.EndsWith("File inesistente.", r.Testi.Single())
            Assert.True(dp.ProgApriDXF(op, nf, True))
        End Using
        Assert.Equal(Path.Combine(lav, "dis.dxf"), nf)
    End Sub

    ''' <summary>A control of a form by its designer name.</summary>
    Private Shared Function Campo(f As Control, nome As String) As Control
        Return f.Controls.Find(nome, True).Single()
    End Function

    Private Shared Sub Clic(f As Control, nome As String)
        DirectCast(Campo(f, nome), Button).PerformClick()
    End Sub

    ''' <summary>The call must stop at the expiry check of a drawing control the form holds.</summary>
    Private Shared Sub DietroIlControllo(azione As Action)
        Dim ex As Exception = Record.Exception(azione)
        While ex IsNot Nothing AndAlso ex.InnerException IsNot Nothing
            ex = ex.InnerException
        End While
        Assert.IsType(Of ComponentModel.LicenseException)(ex)
    End Sub

    ''' <summary>Answers the add form of a catalogue: a new entry under a name, or over entry k as default.</summary>
    Private Shared Function Aggiunta(nome As String, Optional sopra As Integer = -1) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   If Not f.GetType().Name.EndsWith("Aggiungi") Then Return False
                   If sopra >= 0 Then
                       DirectCast(Campo(f, "c_rb1"), RadioButton).Checked = True
                       DirectCast(Campo(f, "c_cata"), ComboBox).SelectedIndex = sopra
                       DirectCast(Campo(f, "c_pred"), CheckBox).Checked = True
                   Else
                       Campo(f, "c_nome").Text = nome
                   End If
                   Clic(f, "c_bt_ok")
                   Return True
               End Function
    End Function

    ''' <summary>The entries of a catalogue file of the custom folder, in order.</summary>
    Private Shared Function Voci(dp As EstDatiProgramma, nc As String, cat As CtlCatalogo) As List(Of Object)
        dp.CtlLeggi(nc, cat)
        Return DirectCast(cat, IEnumerable).Cast(Of Object)().ToList()
    End Function

    <Fact>
    Public Sub CataloguesTakeNewEntriesAndReadImportedFiles()
        Dim root As String = Radice()
        Dim dp As EstDatiProgramma = Avviato(root)
        ' Stratigraphies, SPT and CPT tests: the same add form; select, copy and the catalogue
        ' forms hold a drawing control and stop at the expiry check.
        Dim fam = {("Stratigrafia", "Stratigrafie", "stratigrafie", CObj(New CtlStratigrafia()), CObj(New CtlStratigrafia()), CType(Function() New CtlStratigrafie(), Func(Of CtlCatalogo))),
                   ("ProvaSpt", "ProveSpt", "provespt", CObj(New CtlProvaSpt()), CObj(New CtlProvaSpt()), CType(Function() New CtlProveSpt(), Func(Of CtlCatalogo))),
                   ("ProvaCpt", "ProveCpt", "provecpt", CObj(New CtlProvaCpt()), CObj(New CtlProvaCpt()), CType(Function() New CtlProveCpt(), Func(Of CtlCatalogo)))}
        For Each c In fam
            Dim uno As String = c.Item1, ele As Object = c.Item4, sost As Object = c.Item5
            Using r As New Risposte(Aggiunta("Nuova"))
                Assert.True(CallByName(dp, "Ctl" & uno & "Aggiungi", CallType.Method, ele))
            End Using
            Dim cat As CtlCatalogo = c.Item6()
            Dim prima As List(Of Object) = Voci(dp, c.Item3, cat)
            Assert.Equal("Nuova", prima.Last().Nome)
            Assert.Equal(0, prima.Last().CtlNumeroScelte)
            ' Over an entry: it keeps the entry's name and place and becomes the default.
            sost.Note = "sostituita"
            Using r As New Risposte(Aggiunta(Nothing, prima.Count - 1))
                Assert.True(CallByName(dp, "Ctl" & uno & "Aggiungi", CallType.Method, sost))
            End Using
            cat = c.Item6()
            Dim dopo As List(Of Object) = Voci(dp, c.Item3, cat)
            Assert.Equal(prima.Count, dopo.Count)
            Assert.Equal("Nuova", dopo.Last().Nome)
            Assert.Equal("sostituita", dopo.Last().Note)
            Assert.Equal(prima.Count - 1, cat.CtlCatPredefinito(0))
            ' Nothing is refused before any form.
            Assert.False(CallByName(dp, "Ctl" & uno & "Aggiungi", CallType.Method, New Object() {Nothing}))

            DietroIlControllo(Sub() CallByName(dp, "Ctl" & uno & "Scegli", CallType.Method))
            DietroIlControllo(Sub() Activator.CreateInstance(GetType(EstFrmAvvio).Assembly.GetType("MideVan.EstFrmCtl" & c.Item2 & "Copia")))
            DietroIlControllo(Sub() Activator.CreateInstance(GetType(EstFrmAvvio).Assembly.GetType("MideVan.EstFrmCtl" & c.Item2)))
        Next

        ' The import forms read the files of the other programs: an IS Pali file holds a
        ' stratigraphy, SPT and CPT tests; a file of another program is passed over.
        Dim pal As String = Path.Combine(root, "lavori", "lav001", "palo.pal")
        File.WriteAllLines(pal, {"IS Pali - [ver=1.0]", "1000 [mod_PaloAltezza]", "2 [mod_StratiNumero]",
            "Sabbia [mod_StratoNome 1]", "0 [mod_StratoOrigineZ 1]", "30 [mod_StratoAngoloAttrito 1]",
            "Argilla [mod_StratoNome 2]", "-400 [mod_StratoOrigineZ 2]", "5 [mod_StratoCoesione 2]",
            "P1 [mod_ProvaTerreNomeSPT 1]", "150 [mod_ProvaTerreQuotaSPT 1 1]", "12 [mod_ProvaTerreSPTNspt 1 1]",
            "300 [mod_ProvaTerreQuotaSPT 1 2]", "20 [mod_ProvaTerreSPTNspt 1 2]",
            "C1 [mod_ProvaTerreNomeCPT 1]", "20 [mod_ProvaTerreQuotaCPT 1 1]", "40 [mod_ProvaTerreCPTQc 1 1]", "2 [mod_ProvaTerreCPTFs 1 1]"})
        Dim tf As Est.TipoFileSalvataggio = Est.FSlDeterminaTipoFile(pal)
        Assert.Equal(Est.TipoFileSalvataggio.ISPali, tf)
        Dim st As CtlStratigrafia = Est.FSlLeggiStratigrafie(pal, tf).Single()
        Assert.Equal(2, st.StrNumero)
        ' Each layer reaches the top of the next; the last goes 300 below the pile.
        Assert.Equal(400, st.Strato(0).Altezza)
        Assert.Equal(1300, st.Strato(1).Altezza)
        Assert.Equal(30, st.Strato(0).Fi)
        Assert.Equal(5, st.Strato(1).Coe)
        Dim spt As CtlProvaSpt = Est.FSlLeggiProveSpt(pal, tf).Single()
        Assert.Equal("P1", spt.Nome)
        Assert.Equal({12.0, 20.0}, Enumerable.Range(0, spt.SptNumero).Select(Function(i) spt.Dato(i).Nspt))
        Dim cpt As CtlProvaCpt = Est.FSlLeggiProveCpt(pal, tf).Single()
        Assert.Equal("C1", cpt.Nome)
        Assert.Equal(1, cpt.CptNumero)
        Dim altro As String = Path.Combine(root, "lavori", "lav001", "altro.pal")
        File.WriteAllLines(altro, {"IS Paratie - [ver=1.0]", "2 [mod_StratiNumero]"})
        Assert.Null(Est.FSlLeggiStratigrafie(altro, tf))

        ' An IS GeoStrati file is in metres and t/m3: tops, heights and unit weights come in cm and kg/cm3.
        Dim gst As String = Path.Combine(root, "lavori", "lav001", "strati.gst")
        AppSalvaFile.IniziaSalvataggio(gst, "IS_GeoStrati", "19")
        AppSalvaFile.SalvaValore("gs_nrostr", 2)
        AppSalvaFile.SalvaValore("gs_quosup", 1.0, 0)
        AppSalvaFile.SalvaValore("gs_quosup", -2.5, 1)
        AppSalvaFile.SalvaValore("gs_hultst", 4.0)
        AppSalvaFile.SalvaValore("gs_gamma", 1.9, 0)
        AppSalvaFile.SalvaValore("gs_gamma", 2.0, 1)
        AppSalvaFile.TerminaSalvataggio()
        st = Est.FSlLeggiStratigrafie(gst, Est.FSlDeterminaTipoFile(gst)).Single()
        Assert.Equal(100, st.z0, 6)
        Assert.Equal({350.0, 400.0}, {st.Strato(0).Altezza, st.Strato(1).Altezza})
        Assert.Equal(0.0019, st.Strato(0).Gd, 8)
        Assert.Equal(0.002, st.Strato(1).Gd, 8)
    End Sub

    ''' <summary>A 3-D frame job whose site has the given design and service ag (g) and F0.</summary>
    Private Shared Function LavoroSismico(agu As String, age As String) As String
        Dim dir As String = Lavoro3D.Scrivi()
        Dim str As String = Path.Combine(dir, "struttur.str")
        File.WriteAllText(str, File.ReadAllText(str).Replace("0.05 2.6 0.3", agu & " 2.6 0.3"))
        File.WriteAllLines(Path.Combine(dir, "c3_datisismici.tmp"), {age & " |ag esercizio|", "2.5 |fo esercizio|", "0.28 |tc* esercizio|"})
        Return dir
    End Function

    <Fact>
    Public Sub SpectrumParametersOfTheSiteOfAFrameJob()
        Dim root As String = Radice()
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim dir As String = LavoroSismico("0.25", "0.15")
        For Each f As Object In {New EstFrmPrineraNTC18ParSpe(), New EstFrmPrineraNTC08ParSpe()}
            Using r As New Risposte()
                f.SpeDirLavori = dir
                f.Show()
                Clic(f, "c_imp_altelin")
                ' The site of the job; soil C and topography T1 are the defaults.
                Assert.Equal("Milano", f.SpeLocalita)
                Assert.Equal(9.19, f.SpeLongitudine, 6)
                Assert.Equal(45.46, f.SpeLatitudine, 6)
                Assert.Equal(0.25, f.SpeSLUAgInG, 4)
                Assert.Equal(2.6, f.SpeSLUF0, 6)
                Assert.Equal(0.3, f.SpeSLUTc, 6)
                Assert.Equal(0.15, f.SpeSLEAgInG, 4)
                Assert.Equal(0.28, f.SpeSLETc, 6)
                Assert.Equal(1.0, f.SpeCoeAmplificazioneTopografica)
                ' Ss for soil C: 1.70 - 0.60 F0 ag/g, within 1.0 and 1.5.
                Assert.Equal(1.7 - 0.6 * 2.6 * 0.25, f.SpeSLUCoeAmplificazioneSottosuolo, 3)
                Assert.Equal(1.7 - 0.6 * 2.5 * 0.15, f.SpeSLECoeAmplificazioneSottosuolo, 3)
                ' The site grid form draws the grid: it stops at the expiry check, reported, and
                ' the values stay.
                Clic(f, "c_imp_spe")
                Assert.Contains("license", r.Testi.Single())
                Assert.Equal(0.25, f.SpeSLUAgInG, 4)
                f.Close()
            End Using
        Next
    End Sub

    ''' <summary>
    ''' A loopback SMTP server for one message: answers the dialogue and keeps the DATA text.
    ''' </summary>
    Private Shared Function ServerSmtp(l As Net.Sockets.TcpListener, posta As List(Of String)) As Threading.Thread
        Dim t As New Threading.Thread(
            Sub()
                Using c As Net.Sockets.TcpClient = l.AcceptTcpClient(), s As Net.Sockets.NetworkStream = c.GetStream()
                    Dim rd As New StreamReader(s), wr As New StreamWriter(s) With {.AutoFlush = True, .NewLine = vbCrLf}
                    wr.WriteLine("220 localhost")
                    Do
                        Dim riga As String = rd.ReadLine()
                        If riga Is Nothing Then Exit Do
                        Select Case riga.Split(" "c)(0).ToUpperInvariant()
                            Case "EHLO", "HELO" : wr.WriteLine("250 localhost")
                            Case "DATA"
                                wr.WriteLine("354 end with .")
                                Dim sb As New Text.StringBuilder()
                                riga = rd.ReadLine()
                                While riga IsNot Nothing AndAlso riga <> "."
                                    sb.AppendLine(riga)
                                    riga = rd.ReadLine()
                                End While
                                SyncLock posta
                                    posta.Add(sb.ToString())
                                End SyncLock
                                wr.WriteLine("250 OK")
                            Case "QUIT"
                                wr.WriteLine("221 bye")
                                Exit Do
                            Case Else : wr.WriteLine("250 OK")
                        End Select
                    Loop
                End Using
            End Sub) With {.IsBackground = True}
        t.Start()
        Return t
    End Function

    <Fact>
    Public Sub SupportMailCarriesTheSavedProject()
        Dim root As String = Radice()
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Dim porta As Integer = DirectCast(l.LocalEndpoint, Net.IPEndPoint).Port
        ' The user's settings point the mail server at this machine.
        File.WriteAllLines(Path.Combine(root, "impostazioni", "DatiUtente.ini"),
                           {"nome_utente = Mario Rossi", "email_utente = mario@studio.example", "smtp = 127.0.0.1:" & porta})
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim lav As String = Path.Combine(root, "lavori", "lav001")
        Dim posta As New List(Of String)
        Dim server As Threading.Thread = ServerSmtp(l, posta)
        Dim sv As New SaveFileDialog()
        Dim invia As Func(Of Form, Boolean) = Function(f As Form)
                                                  If TypeOf f IsNot FrmInvioEMailBgt Then Return False
                                                  f.AcceptButton.PerformClick()
                                                  Return True
                                              End Function
        Dim salva As Deleg.SubStr = Sub(nf) File.WriteAllText(nf, "dati del progetto")
        Assert.True(dp.ProgNuovoFile(sv, salva, False, True))
        ' The project is saved first (a new file through Save As), then the mail form sends it.
        Using r As New Risposte(Risposte.Bottone(DialogResult.Yes), Risposte.FileScelto(sv, Path.Combine(lav, "primo.prv")), invia)
            dp.ApriInvioEMailPerAssistenza(Nothing, sv, salva)
            Assert.Equal("You need to save the current file. Proceed anyway?", r.Testi.Single())
        End Using
        Assert.True(server.Join(10000))
        l.Stop()
        Dim m As String = posta.Single()
        Assert.Contains("Subject: Request assistance, PROVA", m)
        Assert.Contains("mario@studio.example", m)
        Assert.Contains("assistenza@supporto.example", m)
        ' The attachment is the saved file, gzip-compressed, in base64.
        Dim righe As String() = m.Split({vbCrLf, vbLf}, StringSplitOptions.None)
        Dim i As Integer = Array.FindIndex(righe, Function(x) x.Contains("primo.prv.gz"))
        Assert.True(i > 0)
        i = Array.FindIndex(righe, i, Function(x) x = "")
        Dim b64 As String = String.Concat(righe.Skip(i + 1).TakeWhile(Function(x) x <> "" AndAlso Not x.StartsWith("--")))
        Using gz As New IO.Compression.GZipStream(New MemoryStream(Convert.FromBase64String(b64)), IO.Compression.CompressionMode.Decompress),
              rd As New StreamReader(gz)
            Assert.Equal("dati del progetto", rd.ReadToEnd())
        End Using
    End Sub

    <Fact>
    Public Sub NavigatorRereadsEveryFoundationFileOnce()
        Dim root As String = Radice()
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim car As String = Path.Combine(root, "lavori", "lav001", "fondaz")
        Directory.CreateDirectory(car)
        Dim nomi As String() = {"a.ifo", "b.ifo", "c.ifo", "d.cgr"}
        For Each n As String In nomi
            File.WriteAllText(Path.Combine(car, n), "")
        Next
        Dim nav As New EstCtrNaviGeo() With {.Dock = DockStyle.Fill}
        nav.NavDatiProgramma = dp
        nav.NavOpzioni.ImpostaPredefiniti()
        Assert.True(nav.NavOpzioni.CalcoloParallelo)
        Dim testi As New List(Of String)
        ' The progress windows stay open on errors: their messages are kept once the work ends.
        Dim chiudi As Func(Of Form, Boolean) = Function(f As Form)
                                                   If TypeOf f IsNot FrmMsgEsecuzioneBgt OrElse f.Controls.OfType(Of Button)().Single().Text <> "Chiudi" Then Return False
                                                   testi.Add(f.Controls.OfType(Of CtrMsgEsecuzioneBgt)().Single().Controls.OfType(Of RichTextBox)().Single().Text)
                                                   f.Close()
                                                   Return False
                                               End Function
        Using host As New Form(), r As New Risposte(chiudi)
            host.Controls.Add(nav)
            host.Show()
            ' The search adds the files and rereads them, one task a file; then the loads are
            ' taken again from the frame job, one task a file.
            nav.NavAggiungiFile(car, False)
            Clic(nav, "c_ele_ags")
        End Using
        Assert.Equal(3, nav.NavFileIperFond(False).Count)
        Assert.Equal(1, nav.NavFileCedoGran(False).Count)
        ' Each file is named once in each run (the files here are empty: each one is refused).
        Dim lettura As String() = testi(testi.Count - 2).Split({vbLf}, StringSplitOptions.None)
        Dim carichi As String() = testi.Last().Split({vbLf}, StringSplitOptions.None)
        For Each n As String In nomi
            Assert.Equal(1, lettura.Count(Function(x) x = " - File " & Path.Combine(car, n) & "."))
            Assert.Equal(1, carichi.Count(Function(x) x.StartsWith(" - File " & Path.Combine(car, n))))
        Next
        ' Removing a checked entry from the list leaves none of the others checked.
        nav = New EstCtrNaviGeo() With {.Dock = DockStyle.Fill}
        nav.NavDatiProgramma = dp
        nav.NavOpzioni.ImpostaPredefiniti()
        Using host As New Form(), r As New Risposte(chiudi)
            host.Controls.Add(nav)
            host.Show()
            nav.NavAggiungiFile(car, False)
            DirectCast(Campo(nav, "c_lis_cpo"), ListView).Items(0).Checked = True
            Clic(nav, "c_fil_rim")
            Assert.Equal(2, nav.NavFileIperFond(False).Count)
            Assert.Empty(nav.NavFileIperFond(True))
        End Using
    End Sub

    <Fact>
    Public Sub FrameJobReactionsAndBeamsForAFoundation()
        ' The frame job of the p_leggi3D tests: three nodes, two members, one beam, load case 1
        ' with the reactions of nodes 1 and 2 in two slots each.
        Dim dir As String = Lavoro3D.Scrivi()
        Dim ritorno As Integer
        Dim st As New p_leggi3D.LegStr, vi As New p_leggi3D.LegVin, cs As New p_leggi3D.LegCas, rea As New p_leggi3D.LegRea, sz As New p_leggi3D.LegSez
        st.legstr(dir, "struttur.str", ritorno, 1, 0)
        vi.LeggiVincoli(dir, ritorno)
        cs.legcas(dir, "", ritorno)
        rea.e(dir, 1, cs.nomcas_cas(0), ritorno)
        sz.legsez(dir, ritorno)
        Assert.Equal(1, ritorno)
        Dim n2 As Integer = EstPLeggi3D.AltelinCercaNodoDaNome(2, st)
        Assert.Equal(1, n2)
        Assert.Equal(-1, EstPLeggi3D.AltelinCercaNodoDaNome(9, st))
        Assert.Equal(300, EstPLeggi3D.AltelinCoordinateNodo(n2, st).z)
        Assert.Equal({0}, EstPLeggi3D.AltelinListaCasiDaTipo("SLU", cs))
        ' The reactions of the constrained nodes summed at the origin: M + d x F for node 2 at
        ' height 300 (slot k of a node holds 10k+1 .. 10k+6).
        Dim tot As SdcSestettoSol() = EstPLeggi3D.AltelinReazioneNodi({0, 1, 2}, st, vi, rea, New G3dPunto(0, 0, 0))
        Assert.Equal(2, tot.Length)
        Assert.Equal({1 + 41.0, 2 + 42.0, 3 + 43.0}, {tot(0).NorX, tot(0).NorY, tot(0).NorZ})
        Assert.Equal({4 + 44 - 300 * 42.0, 5 + 45 + 300 * 41.0, 6 + 46.0}, {tot(0).MomX, tot(0).MomY, tot(0).MomZ})
        Dim s1 As SdcSestettoSol = EstPLeggi3D.AltelinReazioneNodi({0, 1, 2}, st, vi, 1, rea, New G3dPunto(0, 0, 300))
        Assert.Equal(14 + 300 * 12.0 + 54, s1.MomX)
        Assert.Null(EstPLeggi3D.AltelinCercaReazioniVincolari(1, 2, rea))
        ' The beam: its member and length; the section of its member.
        Dim trv As Integer = EstPLeggi3D.AltelinCercaTravataDaId(st.m3d_trvid(0), st)
        Dim aste As Integer() = EstPLeggi3D.AltelinListaAsteDaTravata(trv, st)
        Assert.Equal({1}, aste)
        Assert.Equal(500, EstPLeggi3D.AltelinLunghezzaTotaleTravata(aste, st, Nothing))
        Dim b, h As Double
        Assert.True(EstPLeggi3D.AltelinIngombroSezione(0, sz, b, h))
        Assert.Equal({50.0, 30.0}, {b, h})  ' the first dimension is the height
    End Sub

    <Fact>
    Public Sub SectionNeutralAxisAndExtent()
        ' The 30 x 50 section of the p_calsez tests drawn as a polygon, 10 cm² at 3 from the
        ' bottom and 4 cm² at 3 from the top.
        Dim pfd As New p_calsez.pfd_classePrincipale.PfdEc2(100, 400, 10, 4, 10)
        Dim ritorno As Integer
        For Each v As Double() In {New Double() {-15, 0}, New Double() {-15, 50}, New Double() {15, 50}, New Double() {15, 0}}
            p_calsez.calcoli_CA.calcoliFacilitatiCA.CA2_InserisciVertice(pfd, v(0), v(1), 0, ritorno)
        Next
        p_calsez.calcoli_CA.calcoliFacilitatiCA.CA2_inserDatiFissiSezione(pfd)
        p_calsez.calcoli_CA.calcoliFacilitatiCA.CA2_InseriscsiFerro(pfd, 0, 47, 4)
        p_calsez.calcoli_CA.calcoliFacilitatiCA.CA2_InseriscsiFerro(pfd, 0, 3, 10)
        p_calsez.calcoli_CA.calcoliFacilitatiCA.CA2_inserisciMaterialiSLU(pfd, New p_calsez.materialiCA08_funzioniedati.materiali08_dati, ritorno)
        p_calsez.calcoli_CA.calcoliFacilitatiCA.CA2_impostaTolleranze(pfd, 0.1, ritorno)
        pfd.tipoflex_ec2 = 1          ' uniaxial bending
        Dim pm As G2dPunto = G2dPunto.Zero
        Dim larg, alte As Double
        Assert.True(EstPCalSez.CalcolaIngombro(pfd, True, pm, larg, alte))
        Assert.Equal({0.0, 25.0, 30.0, 50.0}, {pm.x, pm.y, larg, alte})
        Assert.False(EstPCalSez.CalcolaIngombro(New p_calsez.pfd_classePrincipale.PfdEc2(100, 400, 10, 4, 10), False, pm, larg, alte))

        ' Bending that compresses the top: the axis is horizontal and crosses the section where
        ' the strain plane is nil; the useful depth reaches the bars in tension.
        p_calsez.calcoli_CA.calcoliFacilitatiCA.CA2_impostaSollecAgenti(pfd, 900000, 0, 0)
        pfd.Ec2_calcolodeformazioni(1)
        Assert.Equal(0, pfd.errore_ec2)
        Dim dan As New EstPCalSez.DatiAsseNeutro(pfd)
        Dim eb As Double = pfd.Ec2_equilibrio_(0, 0), et As Double = pfd.Ec2_equilibrio_(0, 50)
        Assert.True(eb > 0 AndAlso et < 0)
        Assert.Equal(p_calsez.Sdc.StatoAsseNeutro.Interno, dan.StatoAsseNeutro)
        Assert.Equal(p_calsez.Sdc.StatoDefoSezione.Indefinito, dan.StatoDefoSezione)
        Assert.Equal(0, dan.AngoloAsseNeutro, 3)
        Assert.Equal(eb, dan.DefoInf, 9)
        Assert.Equal(et, dan.DefoSup, 9)
        Dim y0 As Double = 50 * eb / (eb - et)
        Assert.Equal(y0, dan.PuntoAsseNeutro.y, 3)
        Assert.Equal(50 - y0, dan.ProfonditaAsseNeutro(), 3)
        Assert.Equal(47, dan.AltezzaUtile(), 3)
        Assert.Equal(50, dan.AltezzaSezione(), 9)

        ' A thrust with a small eccentricity: all compressed, the axis outside.
        p_calsez.calcoli_CA.calcoliFacilitatiCA.CA2_impostaSollecAgenti(pfd, 300000, 0, -150000)
        pfd.Ec2_calcolodeformazioni(1)
        Assert.Equal(0, pfd.errore_ec2)
        Assert.True(dan.Calcola(pfd))
        Assert.Equal(p_calsez.Sdc.StatoDefoSezione.Tutta_Compressa, dan.StatoDefoSezione)
        Assert.Equal(p_calsez.Sdc.StatoAsseNeutro.Esterno, dan.StatoAsseNeutro)
        Assert.Equal(50, dan.AltezzaUtile(), 9)
    End Sub

    <Fact>
    Public Sub InformationShowsTheProgramAndTheManualIsLookedFor()
        Dim root As String = Radice()
        File.WriteAllLines(Path.Combine(root, "impostazioni", "DatiUtente.ini"), {"email_utente = mario@studio.example", "smtp = localhost:2525"})
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim visti As New List(Of String)
        Dim info As Func(Of Form, Boolean) = Function(f As Form)
                                                 If TypeOf f IsNot EstFrmInfo Then Return False
                                                 For Each n As String In {"c_labTitolo", "c_labDesc", "c_labVersione", "c_err_mitt", "c_err_smtp"}
                                                     visti.Add(Campo(f, n).Text)
                                                 Next
                                                 f.DialogResult = DialogResult.OK
                                                 Return True
                                             End Function
        Using r As New Risposte(info)
            dp.ApriInformazioni("Fondazioni superficiali", Nothing)
            ' The manual is looked for in the manuals folder, under the program's settings name.
            dp.ApriManualePDF()
            Assert.Equal("Can not find the manual in the folder " & QuasaRix.Direttori.ddol.dirman, r.Testi.Single())
        End Using
        ' The error reports go from the user's address through the user's mail server.
        Assert.Equal({"PROVA", "Fondazioni superficiali", "Versione 19", "mario@studio.example", "localhost:2525"}, visti)
    End Sub

    ''' <summary>
    ''' A manual that is there goes to the desktop's opener; an xdg-open of the test's own, first
    ''' on the PATH, writes down what it was given.
    ''' </summary>
    <Fact>
    Public Sub TheManualIsHandedToTheDesktopOpener()
        Dim root As String = Radice()
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim man As String = QuasaRix.Direttori.ddol.dirman.Replace("\", "/")
        ' Only the lower-case folder, so that MONO_IOMAP has one place to put the files.
        Directory.Delete(Path.Combine(root, "Manuali"))
        File.WriteAllText(Path.Combine(man, "pv_manuale_en.pdf"), "%PDF-1.1")
        File.WriteAllText(Path.Combine(man, "pv_manuale.pdf"), "%PDF-1.1")
        Dim bin As String = Path.Combine(root, "temp")
        Dim preso As String = Path.Combine(bin, "preso.txt")
        File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & preso & vbLf)
        Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
        Dim path0 As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", bin & Path.PathSeparator & path0)
        Try
            Using r As New Risposte()
                dp.ApriManualePDF()
                Dim t As Date = Date.Now
                Do Until File.Exists(preso) AndAlso File.ReadAllText(preso).Trim() <> "" OrElse (Date.Now - t).TotalSeconds > 10
                    Application.DoEvents()
                Loop
                Assert.Empty(r.Testi)
            End Using
        Finally
            Environment.SetEnvironmentVariable("PATH", path0)
        End Try
        Assert.StartsWith(man & "/pv_manuale", File.ReadAllText(preso).Trim().Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub StartRefusesAWrongFolderTree()
        Dim root As String = Radice()
        File.Delete(Path.Combine(root, "impostazioni", "lavoro"))
        Dim dp As EstDatiProgramma = Programma("|diroot=" & root & "|", Est.LivelloProtezione.Nessuno)
        Using r As New Risposte()
            Assert.False(dp.AvvioProgramma())
        End Using
    End Sub

    <Fact>
    Public Sub AddingToAnUnreadableCatalogueLeavesItsFile()
        Dim root As String = Radice()
        Dim dp As EstDatiProgramma = Avviato(root)
        Dim annulla As Func(Of Form, Boolean) = Function(f As Form)
                                                    If Not f.GetType().Name.EndsWith("Aggiungi") Then Return False
                                                    f.DialogResult = DialogResult.Cancel
                                                    Return True
                                                End Function
        For Each c In {("ProvaSpt", "provespt", CObj(New CtlProvaSpt())), ("ProvaCpt", "provecpt", CObj(New CtlProvaCpt())), ("Stratigrafia", "stratigrafie", CObj(New CtlStratigrafia()))}
            Using r As New Risposte(Aggiunta("Prima"))
                Assert.True(CallByName(dp, "Ctl" & c.Item1 & "Aggiungi", CallType.Method, c.Item3))
            End Using
            ' The catalogue file is cut short: the read fails partway and OK is refused.
            Dim nf As String = dp.CtlNomeFile(c.Item2).Replace("\", "/")
            Dim testo As String = File.ReadAllText(nf)
            testo = testo.Substring(0, testo.Length \ 2)
            File.WriteAllText(nf, testo)
            Using r As New Risposte(Aggiunta("Seconda"), annulla)
                Assert.False(CallByName(dp, "Ctl" & c.Item1 & "Aggiungi", CallType.Method, c.Item3))
                Assert.Single(r.Testi)
            End Using
            Assert.Equal(testo, File.ReadAllText(nf))
        Next
    End Sub

    <Fact>
    Public Sub AGenericConstraintRefusesANegativeStiffness()
        Avviato(Radice())
        Using r As New Risposte(), f As New EstFrmPrineraVincoli()
            f.Show()
            f.VinGenSx = 100
            Dim tx As Control = Campo(Campo(f, "c_gen_sx"), "c_txt")
            tx.Text = "-5"
            Assert.Equal(100.0, f.VinGenSx)
            tx.Text = "250"
            Assert.Equal(250.0, f.VinGenSx)
        End Using
    End Sub

    <Fact>
    Public Sub ShellLoadValuesReadBackUnderACommaCulture()
        Dim root As String = TestRoot.Make()
        Dim cult As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Dim sc As New EstPrinera.SchedaCaricoGusci With {.Nome = 1, .Descrizione = "Neve"}
        sc.Dato(0) = 1.5
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
            Assert.True(EstPrinera.ScriviSchedeCaricoGusci(root, {sc}, "PROVA", Nothing))
            Assert.Equal(1.5, EstPrinera.LeggiSchedeCaricoGusci(root, "PROVA", Nothing)(0).Dato(0))
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = cult
        End Try
    End Sub

    ''' <summary>
    ''' A run of a Word report whose own style turns italic and bold off, as plain text inside a
    ''' bold paragraph, is written with both off.
    ''' </summary>
    <Fact>
    Public Sub WordReportRunStyleTurnsItalicAndBoldOff()
        Dim wrd As New EstOfficeRelScrWord10
        wrd.AvviaNuovo()
        Dim p As New RelEParagrafo()
        p.Inserisci("testo", New RelStileTes(False, False))
        DirectCast(wrd, IRelScrittore).ScriviParagrafo(p, New RelOpzScrittore())
        Assert.Equal(0, wrd.WordRange.Font.Italic)
        Assert.Equal(0, wrd.WordRange.Font.Bold)
    End Sub

End Class
