Imports System.IO
Imports System.Reflection
Imports Xunit
Imports ArchivioAcc

''' <summary>
''' ArchivioAcc as CalveDex starts it: |diroot=root|dachi=calvedex|inifile=prova|. The form's Load
''' reads Command(), which under the test host carries no |diroot=| (and would then End the
''' process), so <see cref="Avviata"/> runs the same start steps with the CalveDex line in its place.
''' </summary>
Public Class ArchivioAccTests
    Implements IDisposable

    ''' <summary>
    ''' Name given as inifile= in the start line; the handoff file the form writes is therefore
    ''' custom\cemarmato\acc_mat_prova.tmp.
    ''' </summary>
    Private Const INI As String = "prova"
    ''' <summary>
    ''' Nine values, one for each cla_ tag in ArchivioProva and in the same order. Fyk 450, ftk 540,
    ''' Es 200000, euk 0.075 and eudlim 0.01 are the figures the kappa theory traces.
    ''' </summary>
    Private Shared ReadOnly ClasseProva As String() = {"B", "1", "200000", "450", "540", "0.075", "0.01", "15", "255"}

    ''' <summary>A form that a failed test left open would close the next test's message boxes.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a copy first, because disposing a form removes it from
        ' Application.OpenForms while the loop would still be enumerating it.
        For Each f As Avviata In Application.OpenForms.OfType(Of Avviata)().ToList()
            f.Dispose()
        Next
    End Sub

    ''' <summary>A00_principale with Load's steps fed by the CalveDex line instead of Command().</summary>
    Private Class Avviata
        Inherits A00_principale
        Private ReadOnly riga As String
        ''' <summary>The message boxes and dialogs the form opened, closed for the test.</summary>
        Public ReadOnly Messaggi As New Dialogs()

        Public Sub New(root As String)
            ' With a root of C:\t this gives "|diroot=C:\t|dachi=calvedex|inifile=prova|", the
            ' same shape of line CalveDex passes.
            riga = "|diroot=" & root & "|dachi=calvedex|inifile=" & INI & "|"
        End Sub

        Protected Overrides Sub Dispose(disposing As Boolean)
            ' Message boxes still open are closed before the form itself goes, so a form closed
            ' mid-dialog leaves none behind.
            Messaggi.Dispose()
            MyBase.Dispose(disposing)
        End Sub

        ''' <summary>
        ''' MyBase.OnLoad is not called, so the Load event and whatever it runs from Command() never
        ''' fire. The lines below replay the start steps in their order: general data, default
        ''' folders, base settings, preliminary operations, then reading the data.
        ''' </summary>
        Protected Overrides Sub OnLoad(e As EventArgs)
            Dim ritorno As Integer
            Assert.Equal(1, p_gest.gest.Gestionale.ge3_DefinisciGenerali("ARCHIVIO ACCIAI PER CA", "AE", "19"))
            ' Ritorno comes back by reference; 1 means the folders were set from the diroot of the
            ' line.
            p_gest.gest.Gestionale.ge3_DefinisciCartelleDefault(riga, ritorno)
            Assert.Equal(1, ritorno)
            ' InvokeMember on a Nothing target calls the shared member by name. The inifile entry
            ' taken from riga is passed straight on to ArA56_impostazionibase.
            Dim ini As Object = Modulo("VarBan.VarieBanali").InvokeMember("estraistringadiretto_", BindingFlags.InvokeMethod, Nothing, Nothing, New Object() {riga, "inifile", "", 0, 0})
            Modulo("A02_ArchivAcc_cond").GetMethod("ArA56_impostazionibase").Invoke(Nothing, New Object() {ini})
            a10_operazionipreliminari()
            ' Reads the archive files, so it must follow the preliminary operations and the base
            ' settings above.
            a10_leggidati()
        End Sub

        Public Function Lista(nome As String) As ListBox
            ' Controls looks only at the form's direct children. A name of another control type
            ' fails the cast instead of returning a wrong control.
            Return DirectCast(Controls(nome), ListBox)
        End Function

        Public Sub Premi(nome As String)
            DirectCast(Controls(nome), Button).PerformClick()
        End Sub
    End Class

    Private Shared Function Modulo(nome As String) As Type
        ' ThrowOnError True makes a misspelt module name fail here, not later as a Nothing type.
        Return GetType(A00_principale).Assembly.GetType("ArchivioAcc." & nome, True)
    End Function

    ''' <summary>A root whose custom\cemarmato holds the archive files that ship beside the program.</summary>
    Private Shared Function RootConArchivio() As String
        ' TestRoot.Make must already have made custom/cemarmato, because File.Copy creates no
        ' folders.
        Dim root As String = TestRoot.Make()
        Dim progra As String = AppDomain.CurrentDomain.BaseDirectory
        ' Only the files matching acc_mat_*.* in the build output are copied, so the root holds
        ' the archive that ships with the program.
        For Each f As String In Directory.GetFiles(progra, "acc_mat_*.*")
            File.Copy(f, Path.Combine(root, "custom/cemarmato", Path.GetFileName(f)))
        Next
        Return root
    End Function

    ''' <summary>The value of the [tag] line of a file written by SalvaDatoFile.</summary>
    Private Shared Function Valore(file As String, tag As String) As String
        ' Only a line whose trimmed end is exactly [tag] matches. "mat_gammaS" therefore does not
        ' match "[mat_gammaS 0]", and a file without the tag gives Nothing.
        For Each r As String In IO.File.ReadAllLines(file)
            ' For "1.15" padded to column 40 followed by "[mat_gammaS]", the text before the last
            ' "[" trims to "1.15".
            If r.TrimEnd().EndsWith("[" & tag & "]") Then Return r.Substring(0, r.LastIndexOf("["c)).Trim()
        Next
        Return Nothing
    End Function

    Private Shared Function Cartella(root As String, nome As String) As String
        Return Path.Combine(root, "custom/cemarmato", nome)
    End Function

    Private Shared Function Conferma(root As String) As String
        Return Valore(Cartella(root, "acc_mat_conferma.tmp "), "mat_accettato")
    End Function

    ''' <summary>An archive file of the given classes, each line padded as the readers expect: value to column 40, then [tag index].</summary>
    Private Shared Function ArchivioProva(root As String, nome As String, descrizione As String, ParamArray classi As String()()) As String
        Dim righe As New List(Of String)
        ' Each record is the value padded to 40 characters, then the tag in brackets.
        Dim riga = Sub(v As String, t As String) righe.Add(v.PadRight(40) & "[" & t & "]")
        riga(descrizione, "mat_descriz_norma") : riga("", "mat_url_titolo_norma") : riga("", "mat_url_link_norma")
        riga("PROVA", "mat_norma") : riga("1.15", "mat_gammaS") : riga("1", "mat_Kunitario")
        ' The class count comes before the classes, and each class field is tagged with its index,
        ' for example "cla_Es 0".
        riga(CStr(classi.Length), "mat_nroclassi")
        Dim tag As String() = {"cla_denominazione", "cla_tipoferro", "cla_Es", "cla_fyk", "cla_ftk", "cla_euk", "cla_eudlim", "cla_coefomog", "cla_SammTA"}
        For i As Integer = 0 To classi.Length - 1
            For j As Integer = 0 To tag.Length - 1
                ' Every class array needs at least nine entries; a shorter one throws
                ' IndexOutOfRangeException here.
                riga(classi(i)(j), tag(j) & " " & i)
            Next
        Next
        ' WriteAllLines overwrites a file of the same name. Returning root lets a call wrap
        ' RootConArchivio().
        File.WriteAllLines(Cartella(root, nome), righe)
        Return root
    End Function

    <Fact>
    Public Sub ListsTheArchiveFilesAndTheClassesOfTheChosenOne()
        Dim root As String = ArchivioProva(RootConArchivio(), "acc_mat_vecchio.dbs", "Acciai vecchi",
                                           {"FeB44k", "1", "2060000", "4400", "5500", "0.1", "0.01", "15", "2600"})
        Using f As New Avviata(root)
            f.Show()
            ' The names are sorted before comparing, so the order in which the form lists the
            ' files does not matter.
            Assert.Equal({"acc_mat_ntc18.dbs", "acc_mat_vecchio.dbs"}, f.Lista("LB_nomiFile_c").Items.Cast(Of String)().OrderBy(Function(s) s))
            Dim classi As ListBox = f.Lista("LB_datimateriale_c")
            Dim ntc As Integer = f.Lista("LB_nomiFile_c").Items.IndexOf("acc_mat_ntc18.dbs")

            f.Lista("LB_nomiFile_c").SelectedIndex = ntc
            Assert.Equal(2, classi.Items.Count)
            Assert.StartsWith(" 1|B450C        |ad.migliorata|2000000| 4500", CStr(classi.Items(0)))
            Assert.Contains("|  2.50|  2.25|", CStr(classi.Items(1)))
            Assert.Equal("NTC 2018", f.Controls("norma_c").Text)

            ' With exactly two files listed, 1 - ntc is the index of the other one.
            f.Lista("LB_nomiFile_c").SelectedIndex = 1 - ntc
            Assert.Equal(1, classi.Items.Count)
            Assert.Contains("FeB44k", CStr(classi.Items(0)))
            Assert.Equal("Acciai vecchi", f.Controls("descrizNorma_c").Text)
            ' An empty mat_url_titolo_norma record is shown as non_presente.
            Assert.Equal("non_presente", f.Controls("urlnorma_c").Text)
            Assert.Empty(f.Messaggi.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub CaricaWritesTheChosenClassAndClosesAccepted()
        Dim root As String = RootConArchivio()
        ' There is no Using, because carica closes and disposes the form, as the assert below
        ' checks.
        Dim f As New Avviata(root)
        f.Show()
        f.Lista("LB_nomiFile_c").SelectedIndex = f.Lista("LB_nomiFile_c").Items.IndexOf("acc_mat_ntc18.dbs")
        ' Class 1 of the NTC 2018 file is B450A, the name read back below; class 0 is B450C.
        f.Lista("LB_datimateriale_c").SelectedIndex = 1
        f.Premi("carica_c")

        Assert.True(f.IsDisposed)
        ' Read back as CalveDex reads it (the same module stands in 015).
        Dim cond As Type = Modulo("A02_ArchivAcc_cond")
        ' Reflection copies ByRef results back into the argument array, so accettato(0) holds the
        ' confirmation flag after the call.
        Dim accettato As Object() = {0}
        cond.GetMethod("ArA56_letturafiledipassaggio").Invoke(Nothing, accettato)
        Assert.Equal(1, accettato(0))
        ' Each value read back lives in a shared field named ArA54_ followed by the field name.
        Dim letto = Function(campo As String) cond.GetField("ArA54_" & campo).GetValue(Nothing)
        Assert.Equal("acc_mat_ntc18.dbs", letto("mat_nomefile"))
        Assert.Equal("B450A", letto("cla_denominazione"))
        Assert.Equal(2000000.0, letto("cla_Es"))
        Assert.Equal(4500.0, letto("cla_fyk"))
        ' K unitario is on at a first start, so kappa is 1 while the strain limit keeps the class
        ' value.
        Assert.Equal(1.0, letto("cal_kappa"))
        Assert.Equal(0.025, letto("cal_euklim"))
    End Sub

    <Fact>
    Public Sub AnnullaClosesNotAcceptedAndWritesNoChoice()
        Dim root As String = RootConArchivio()
        Dim f As New Avviata(root)
        f.Show()
        f.Premi("annulla_c")
        Assert.True(f.IsDisposed)
        ' Annulla writes the confirmation as 0 and no handoff file.
        Assert.Equal("0", Conferma(root))
        Assert.False(File.Exists(Cartella(root, "acc_mat_" & INI & ".tmp")))
    End Sub

    <Fact>
    Public Sub ClosingTheWindowReplacesAStaleConfirmation()
        Dim root As String = RootConArchivio()
        ' A confirmation of 1 is left from an earlier run; the start must delete it before
        ' anything is chosen.
        File.WriteAllText(Cartella(root, "acc_mat_conferma.tmp "), "1".PadRight(40) & "[mat_accettato]")
        Dim f As New Avviata(root)
        f.Show()
        Assert.False(File.Exists(Cartella(root, "acc_mat_conferma.tmp ")))
        f.Close()
        ' Closing the window writes 0, so CalveDex cannot read the stale 1.
        Assert.Equal("0", Conferma(root))
    End Sub

    <Fact>
    Public Sub TheArrowShowsTheReferencePicture()
        Dim root As String = RootConArchivio()
        Using f As New Avviata(root)
            f.Show()
            f.Lista("LB_nomiFile_c").SelectedIndex = f.Lista("LB_nomiFile_c").Items.IndexOf("acc_mat_ntc18.dbs")
            f.Premi("immagine_c")
            Assert.Equal({"NTC 2018 - Acciai per c.a. - NTC 2018, 11.3.2: "}, f.Messaggi.Seen)
        End Using
    End Sub

    ''' <summary>
    ''' kappa is the stress on the hardening branch at eudlim / 0.9 (capped at euk) over fyk: with
    ''' fyk 450, ftk 540, Es 200000, euk 0.075 and eudlim 0.01 that is 1.0244 at 0.011111. K unitario
    ''' writes 1 and keeps the strain limit.
    ''' </summary>
    <Theory>
    <InlineData(False, 1.0244)>
    <InlineData(True, 1.0)>
    Public Sub KappaFollowsTheHardeningBranchUnlessKUnitario(kunitario As Boolean, kappa As Double)
        Dim root As String = ArchivioProva(TestRoot.Make(), "acc_mat_a.dbs", "A",
                                           ClasseProva)
        Dim f As New Avviata(root)
        f.Show()
        ' The check box is set before carica, and kappa is computed from its state at that moment.
        DirectCast(f.Controls("CK_Kunitario_c"), CheckBox).Checked = kunitario
        f.Premi("carica_c")
        Dim passaggio As String = Cartella(root, "acc_mat_" & INI & ".tmp")
        ' Without K unitario, (450 + 90 × (0.011111 − 0.00225) / (0.075 − 0.00225)) / 450 ≈
        ' 1.0244, so the value is compared at four decimals.
        Assert.Equal(kappa, CDbl(Valore(passaggio, "cal_kappa")))
        ' 0.01 / 0.9 = 0.011111 in both cases; K unitario changes only kappa.
        Assert.Equal(0.011111, CDbl(Valore(passaggio, "cal_euklim")))
    End Sub

    <Fact>
    Public Sub TheLastAcceptedChoiceIsShownAtTheNextStart()
        ' Acc_mat_a.dbs is added next to the shipped archive, so the file list has two entries
        ' whose indices the second start must restore.
        Dim root As String = ArchivioProva(RootConArchivio(), "acc_mat_a.dbs", "A",
                                           ClasseProva)
        Dim f As New Avviata(root)
        f.Show()
        Dim ntc As Integer = f.Lista("LB_nomiFile_c").Items.IndexOf("acc_mat_ntc18.dbs")
        f.Lista("LB_nomiFile_c").SelectedIndex = ntc
        f.Lista("LB_datimateriale_c").SelectedIndex = 1
        DirectCast(f.Controls("CK_Kunitario_c"), CheckBox).Checked = False
        f.Controls("gammaS_c").Text = "1.2"
        f.Premi("carica_c")

        ' This second form on the same root must restore the previous accepted choice: file,
        ' class, K unitario and gammaS.
        Using g As New Avviata(root)
            g.Show()
            Assert.Equal(ntc, g.Lista("LB_nomiFile_c").SelectedIndex)
            Assert.Equal(1, g.Lista("LB_datimateriale_c").SelectedIndex)
            Assert.False(DirectCast(g.Controls("CK_Kunitario_c"), CheckBox).Checked)
            Assert.Equal(1.2, CDbl(g.Controls("gammaS_c").Text))
        End Using
    End Sub

    <Fact>
    Public Sub OnlyArchiveFilesAreListedByName()
        Dim root As String = TestRoot.Make()
        ' Among these names only acc_mat_*.dbs qualifies; another prefix, another extension or an
        ' extra .bak suffix keeps a file out of the list.
        For Each nome As String In {"acc_mat_b.dbs", "altro.dbs", "acc_mat_c.txt", "acc_mat_d.dbs.bak"}
            ArchivioProva(root, nome, nome, ClasseProva)
        Next
        Using f As New Avviata(root)
            f.Show()
            Assert.Equal({"acc_mat_b.dbs"}, f.Lista("LB_nomiFile_c").Items.Cast(Of String)())
        End Using
    End Sub

    <Fact>
    Public Sub WithoutArchiveFilesItSaysSoAndListsNothing()
        Dim root As String = TestRoot.Make()
        Using f As New Avviata(root)
            f.Show()
            ' Even with no archive files the form still opens; it only reports the empty folder.
            Assert.Contains(f.Messaggi.Seen, Function(s) s.Contains("Non sono presenti file dati."))
            Assert.Equal(0, f.Lista("LB_nomiFile_c").Items.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AGammaSThatIsNoNumberIsReportedAndNotAccepted()
        ' The handoff file was not written: the window stays open, and closes not accepted.
        Dim root As String = RootConArchivio()
        Dim f As New Avviata(root)
        f.Show()
        ' "x" cannot be written as gammaS, so carica reports the error and the form neither
        ' accepts nor closes.
        f.Controls("gammaS_c").Text = "x"
        f.Premi("carica_c")
        Assert.Contains(f.Messaggi.Seen, Function(s) s.Contains("Errore in scrittura del file"))
        Assert.False(f.IsDisposed)
        f.Close()
        ' Closing afterwards still writes the confirmation as 0.
        Assert.Equal("0", Conferma(root))
    End Sub

    <Fact>
    Public Sub OnAnItalianMachineTheGammaSShownIsTheGammaSWritten()
        ' Italian separators: the 1.15 shown at start is written as 1,15, not read as 115.
        Dim root As String = RootConArchivio()
        Dim cultura As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Try
            ' Italian culture uses a comma as the decimal separator.
            Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("it-IT")
            Dim f As New Avviata(root)
            f.Show()
            f.Premi("carica_c")
            ' The written value follows the current culture, so "1,15" here.
            Assert.Equal("1,15", Valore(Cartella(root, "acc_mat_" & INI & ".tmp"), "mat_gammaS"))
        Finally
            ' The culture is restored in Finally even when an assert fails. Tests run one at a
            ' time, so no other test sees it meanwhile.
            Threading.Thread.CurrentThread.CurrentCulture = cultura
        End Try
    End Sub

    <Fact>
    Public Sub AnArchiveFileWithoutGammaSOrKUnitarioStillOpens()
        ' The missing records leave the last accepted choice (at the first start 1.15, K unitario).
        Dim root As String = ArchivioProva(TestRoot.Make(), "acc_mat_a.dbs", "A", ClasseProva)
        ' Both records are removed from acc_mat_a.dbs before the form reads it.
        File.WriteAllLines(Cartella(root, "acc_mat_a.dbs"), File.ReadAllLines(Cartella(root, "acc_mat_a.dbs")).Where(Function(r) Not r.Contains("[mat_gammaS]") AndAlso Not r.Contains("[mat_Kunitario]")))
        ArchivioProva(root, "acc_mat_b.dbs", "B", ClasseProva)
        Using f As New Avviata(root)
            f.Show()
            Assert.Equal(2, f.Lista("LB_nomiFile_c").Items.Count)
            f.Lista("LB_nomiFile_c").SelectedIndex = f.Lista("LB_nomiFile_c").Items.IndexOf("acc_mat_a.dbs")
            ' With the records missing, the values from the previous choice stay; at a first start
            ' these are gammaS 1.15 with K unitario checked.
            Assert.Equal(1.15, CDbl(f.Controls("gammaS_c").Text))
            Assert.True(DirectCast(f.Controls("CK_Kunitario_c"), CheckBox).Checked)
        End Using
    End Sub

    <Fact>
    Public Sub RenamingAFileToItsOwnNameKeepsIt()
        Dim f As String = Path.Combine(TestRoot.Make(), "acc_mat_a.dbs")
        File.WriteAllText(f, "1.15".PadRight(40) & "[mat_gammaS]")
        ' Arguments: source, destination, then two ByRef outputs; argomenti(2) receives the result
        ' code.
        Dim argomenti As Object() = {f, f, 0, 0}
        Modulo("VarBan.VarieBanali").InvokeMember("RinominaFile", BindingFlags.InvokeMethod, Nothing, Nothing, argomenti)
        ' Renaming a file to itself reports 1 and leaves the file in place.
        Assert.Equal(1, argomenti(2))
        Assert.True(File.Exists(f))
    End Sub

End Class
