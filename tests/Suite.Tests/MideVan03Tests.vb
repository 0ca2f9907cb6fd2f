Imports System.IO
Imports Xunit
Imports MideVan03
Imports QuasaRix

''' <summary>Keeps the messages the library hands to its IMessaggi.</summary>
Friend Class MessaggiRaccolti
    Implements IMessaggi
    ''' <summary>
    ''' Messages are kept in arrival order, so the tests read the latest one with Last() and count
    ''' them with Single or Empty.
    ''' </summary>
    Public ReadOnly Testi As New List(Of String)
    Public Sub Messaggio(testo As String, titolo As String, tipo As TipoMessaggio) Implements IMessaggi.Messaggio
        ' Each message is stored as "type: text", for example "Esclamazione: Password non
        ' trovata.", which is the form the licence assertions compare against.
        Testi.Add(tipo.ToString() & ": " & testo)
    End Sub
End Class

Public Class MideVan03Tests

    <Fact>
    Public Sub FolderLayoutIsCreatedThenRead()
        ' A fresh installation: only the program folder, holding a manual to move.
        Dim root As String = Path.Combine(Path.GetTempPath(), "suite_" & Guid.NewGuid().ToString("N").Substring(0, 8)).ToLower()
        Directory.CreateDirectory(Path.Combine(root, "progra"))
        File.WriteAllText(Path.Combine(root, "progra", "cd_manuale.pdf"), "")
        Dim cmd As String = "|diroot=" & root & "|dachi=prova|"
        Dim msg As New MessaggiRaccolti
        Assert.False(Direttori.ProgAutonomo(cmd, "PROVA", msg))
        Assert.True(Direttori.ProgPrimaEsecuzione(cmd))

        Dim ddol As New DatiCartelle
        ' With creation on, the call creates lavori/primo_, moves the manual from progra into
        ' manuali and writes release 19, after which the first-run check turns false.
        Assert.True(Direttori.LeggiDirAutonomo("PROVA", "cd", True, msg, ddol, cmd))
        Assert.Empty(msg.Testi)
        Assert.True(Directory.Exists(Path.Combine(root, "lavori", "primo_")))
        Assert.True(File.Exists(Path.Combine(root, "manuali", "cd_manuale.pdf")))
        Assert.Equal("19", File.ReadAllText(Path.Combine(root, "impostazioni", "release.txt")).Trim())
        Assert.False(Direttori.ProgPrimaEsecuzione(cmd))

        ' Later starts read the stored work folder.
        Dim letta As New DatiCartelle
        ' The command is upper-cased, yet diroot comes back equal to the lower-cased root built
        ' above, so key lookup ignores case.
        Assert.True(Direttori.LeggiDirPrinera("PROVA", msg, letta, cmd.ToUpper()))
        Assert.Equal(root, letta.diroot)
        Assert.Equal(Path.Combine(root, "lavori", "primo_"), letta.dirlav)
        Assert.Equal("primo_", letta.lavoro)
        Assert.Equal(Path.Combine(root, "temp"), letta.dirtmp)
    End Sub

    <Fact>
    Public Sub FolderLayoutRefusals()
        Dim msg As New MessaggiRaccolti
        Assert.True(Direttori.ProgAutonomo("|dachi=x|", "PROVA", msg))
        Assert.True(Direttori.ProgAutonomo("|diroot=c:\x|autonomo=1|", "PROVA", msg))
        Assert.False(Direttori.ProgAutonomo("|diroot=c:\x|autonomo=si|", "PROVA", msg))
        Assert.Single(msg.Testi)

        ' Without creation a missing folder is reported, and so is a work folder of the wrong kind.
        Dim root As String = TestRoot.Make()
        Dim cmd As String = "|diroot=" & root & "|"
        ' Without creation, a missing help folder is reported with its full path at the end of the
        ' message.
        Assert.False(Direttori.LeggiDirAutonomo("PROVA", "", False, msg, New DatiCartelle, cmd))
        Assert.EndsWith("non è presente o non è accessibile: " & Path.Combine(root, "help"), msg.Testi.Last())
        File.Delete(Path.Combine(root, "impostazioni", "lavoro"))
        Assert.False(Direttori.LeggiDirPrinera("PROVA", msg, New DatiCartelle, cmd))
        Assert.EndsWith("lavoro errato o mancante.", msg.Testi.Last())
        ' A root that does not exist fails on the work folder before anything else is read.
        Assert.False(Direttori.LeggiDirPrinera("PROVA", msg, New DatiCartelle, "|diroot=" & root & "/nessuna|"))
        Assert.EndsWith("dirlav errato o mancante.", msg.Testi.Last())
    End Sub

    <Fact>
    Public Sub RecordFilesAndTaggedText()
        ' The value is padded to 40 columns ("12.5" plus 36 spaces), and the trimmed label goes in
        ' brackets.
        Dim riga As String = FunzioniBanali.SalvaDatoFile("12.5", " Spessore 2 3 ")
        Assert.Equal("12.5" & Space(36) & "[Spessore 2 3]", riga)
        Dim dato As String = "", indici(10) As Integer
        ' The label matches without regard to case, its trailing numbers fill the index array, and
        ' the remaining slots stay 0.
        Assert.True(FunzioniBanali.RecordFileDati(riga, "SPESSORE", dato, indici))
        Assert.Equal("12.5", dato)
        Assert.Equal({2, 3, 0}, indici.Take(3))
        ' A partial label does not match.
        Assert.False(FunzioniBanali.RecordFileDati(riga, "spess", dato, indici))

        Dim progr As String = "", vers As String = ""
        Assert.True(FunzioniBanali.VersioneFileDati("CalveDex - dati [versione=19]", progr, vers))
        Assert.Equal("CalveDex", progr)
        Assert.Equal("19", vers)
        Assert.False(FunzioniBanali.VersioneFileDati("CalveDex - dati [versione=]", progr, vers))

        Dim testo As String = ""
        Assert.True(FunzioniBanali.EstraiStringaDaTesto("|DIROOT=c:\a|lavoro=x|", "diroot", testo))
        Assert.Equal("c:\a", testo)
        ' The key must match whole after a pipe, so "mydiroot" does not count as "diroot".
        Assert.False(FunzioniBanali.EstraiStringaDaTesto("|mydiroot=c:\a|", "diroot", testo))
        Dim info As String = """|a|"""
        ' The surrounding quotes of info are dropped, and the new item is put in front at position
        ' 0.
        Assert.Equal("|b|a|", FunzioniBanali.AggiungiInfo(info, "b|", 0))

        Dim dirimp As String = Path.Combine(TestRoot.Make(), "impostazioni")
        File.WriteAllLines(Path.Combine(dirimp, "prinera.ini"), {"MENU.sistema" & vbTab & "4", "acrobat.exe   /usr/bin/lettore pdf  "})
        Assert.True(FunzioniBanali.LegPrineraIni(dirimp, "acrobat.exe", testo))
        Assert.Equal("/usr/bin/lettore pdf", testo)
        Assert.True(FunzioniBanali.LegPrineraIni(dirimp, "MENU.sistema", testo))
        Assert.Equal("4", testo)
        Assert.False(FunzioniBanali.LegPrineraIni(dirimp, "menu.sistema", testo))
    End Sub

    <Fact>
    Public Sub LicenceChecksRefuseWithoutAKey()
        Dim msg As New MessaggiRaccolti
        Dim dkey As New DatiChiave
        Dim cmd As String = "|diroot=c:\x|IDC=1|RCO=19|IDM=_9_|IDT=000000|dachi=prova|"
        ' Release 19 matches RCO=19, so relcor is true, but no key is found, so trovata stays
        ' false and a warning is issued.
        Chiave.VerificaProtezione(19, {Chiave.IndiceModulo.CalveDex}, cmd, msg, "PROVA", dkey)
        Assert.False(dkey.trovata)
        Assert.True(dkey.relcor)
        Assert.Equal("Esclamazione: Password non trovata.", msg.Testi.Last())
        Assert.False(Chiave.ControllaModuloProtetto(Chiave.IndiceModulo.CalveDex, dkey))

        Chiave.VerificaProtezione(18, {Chiave.IndiceModulo.CalveDex}, cmd, msg, "PROVA", dkey)
        Assert.False(dkey.relcor)
        Assert.Equal("Errore: Release non compatibile (1).", msg.Testi.Last())
        Chiave.VerificaProtezione(19, {Chiave.IndiceModulo.CalveDex}, cmd.Replace("RCO=19", "RCO=18"), msg, "PROVA", dkey)
        Assert.Equal("Errore: Release non compatibile (2).", msg.Testi.Last())

        ' The test host is no protected module, so no password file can open it.
        Dim root As String = TestRoot.Make()
        Assert.False(PwdSecca.LetturaPasswordSecca(msg, "PROVA", root))
        Assert.Equal("Errore: Metodo di protezione non corretto per il modulo in esecuzione.", msg.Testi.Last())
    End Sub

    <Fact>
    Public Sub StoredWorkFolderOutsideLavoriIsRefused()
        Dim root As String = TestRoot.Make()
        Directory.CreateDirectory(Path.Combine(root, "help"))
        Directory.CreateDirectory(Path.Combine(root, "manuali"))
        Directory.CreateDirectory(Path.Combine(root, "altro", "lav001"))
        ' The stored work folder points to root/altro, a folder outside lavori, which is refused
        ' even though it exists and holds a job.
        File.WriteAllText(Path.Combine(root, "impostazioni", "dirlav"), root & "/altro")
        Dim msg As New MessaggiRaccolti
        Assert.False(Direttori.LeggiDirPrinera("PROVA", msg, New DatiCartelle, "|diroot=" & root & "|"))
        Assert.EndsWith("lavori >.", msg.Testi.Last())
    End Sub

    <Fact>
    Public Sub PrineraIniFindsAKeyAfterALineWithoutABlank()
        Dim dirimp As String = Path.Combine(TestRoot.Make(), "impostazioni")
        ' The section line "[MENU]" has no blank, and the key after it is still found with a
        ' single space before its value.
        File.WriteAllLines(Path.Combine(dirimp, "prinera.ini"), {"[MENU]", "MENU.sistema 4"})
        Dim testo As String = ""
        Assert.True(FunzioniBanali.LegPrineraIni(dirimp, "MENU.sistema", testo))
        Assert.Equal("4", testo)
    End Sub

End Class
