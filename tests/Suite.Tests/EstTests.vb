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
        Dim dp As EstDatiProgramma = Programma("|diroot=" & root & "|", Est.LivelloProtezione.Nessuno)
        Using r As New Risposte()
            Assert.True(dp.AvvioProgramma())
        End Using
        Assert.Equal(root & "/lavori/lav001", dp.DirLavoro.Replace("\", "/"))
        Assert.Equal("lav001", dp.NomeLavoro)
        Assert.False(dp.DemoAttiva)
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

    <Fact>
    Public Sub StartRefusesAWrongFolderTree()
        Dim root As String = Radice()
        File.Delete(Path.Combine(root, "impostazioni", "lavoro"))
        Dim dp As EstDatiProgramma = Programma("|diroot=" & root & "|", Est.LivelloProtezione.Nessuno)
        Using r As New Risposte()
            Assert.False(dp.AvvioProgramma())
        End Using
    End Sub

End Class
