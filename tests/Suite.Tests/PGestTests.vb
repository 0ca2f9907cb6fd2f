Imports System.IO
Imports Xunit

''' <summary>
''' These tests have Gestionale and LeggiDir read the working folders under a root made by
''' TestRoot.Make. Expected paths are compared as plain text, with both separators mixed as the code
''' builds them.
''' </summary>
Public Class PGestTests

    <Fact>
    Public Sub FoldersComeFromTheDirootField()
        Dim root As String = TestRoot.Make()
        ' Release "19" is accepted with 1. BadSettings shows that "18" is refused.
        Assert.Equal(1, p_gest.gest.Gestionale.ge3_DefinisciGenerali("PROVA", "PR", "19"))
        Dim ritorno As Integer
        ' Settings come as pipe-delimited key=value fields: diroot names the root, and dachi ends
        ' up in ge5_dachi.
        p_gest.gest.Gestionale.ge3_DefinisciCartelleDefault("|diroot=" & root & "|dachi=calvedex|", ritorno)
        Assert.Equal(1, ritorno)
        Assert.Equal(root & "/lavori\lav001", p_gest.gest.Gestionale.ge2_dir.dirlav)
        Assert.Equal("calvedex", p_gest.gest.Gestionale.ge5_dachi)
    End Sub

    <Fact>
    Public Sub FoldersComeFromTheStartFolderProgra()
        Dim root As String = TestRoot.Make()
        Dim prima As String = Environment.CurrentDirectory
        Dim ritorno As Integer
        Try
            ' With an empty argument, LeggiDir works out the root from the current folder, here
            ' root/progra. The current folder is process-wide, so Finally restores it for the
            ' other tests.
            Environment.CurrentDirectory = Path.Combine(root, "progra")
            Dim ld As New p_gest.LeggiDir
            Using d As New Dialogs()
                ld.a("", ritorno)
                Assert.Empty(d.Seen)
            End Using
            Assert.Equal(1, ritorno)
            Assert.Equal(root, ld.diroot)
            Assert.Equal(root & "\Manuali", ld.dirMan)
            Assert.Equal(root & "/lavori\lav001", ld.dirlav)
            Assert.Equal(root & "/lavori", ld.dirlavori_())
        Finally
            Environment.CurrentDirectory = prima
        End Try
    End Sub

End Class

Public Class PGestRefusals

    <Fact>
    Public Sub MissingLavoroFileIsRefused()
        Dim root As String = TestRoot.Make()
        ' Without impostazioni/lavoro the folders cannot be defined, so ritorno is 0 and a message
        ' is shown.
        IO.File.Delete(IO.Path.Combine(root, "impostazioni/lavoro"))
        Dim ritorno As Integer
        Using d As New Dialogs()
            p_gest.gest.Gestionale.ge3_DefinisciCartelleDefault("|diroot=" & root & "|", ritorno)
            Assert.Equal(0, ritorno)
            Assert.Contains(d.Seen, Function(s) s.Contains("lavoro errato o mancante"))
        End Using
    End Sub

    <Fact>
    Public Sub BadSettingsMissingFoldersAndOtherReleasesAreRefused()
        Dim ritorno As Integer
        Using d As New Dialogs()
            ' A different release is refused, and the program title keeps its earlier value.
            Assert.Equal(0, p_gest.gest.Gestionale.ge3_DefinisciGenerali("ALTRO", "AL", "18"))
            Assert.NotEqual("ALTRO", p_gest.gest.Gestionale.ge2_TITOLOPROG)

            Dim root As String = TestRoot.Make()
            Dim ld As New p_gest.LeggiDir
            ' A dirlav naming a folder that does not end in lavori is refused. Deleting the file
            ' is refused too, with its own message.
            IO.File.WriteAllText(IO.Path.Combine(root, "impostazioni/dirlav"), root & "/lavoro" & vbCrLf)
            ld.a("|diroot=" & root & "|", ritorno)
            Assert.Equal(0, ritorno)
            IO.File.Delete(IO.Path.Combine(root, "impostazioni/dirlav"))
            ld.a("|diroot=" & root & "|", ritorno)
            Assert.Equal(0, ritorno)

            root = TestRoot.Make()
            ' With only one fixed folder removed, the first check reports 1 and the check for all
            ' of them reports 0.
            IO.Directory.Delete(IO.Path.Combine(root, "videocorso"))
            ld.a("|diroot=" & root & "|", ritorno)
            Assert.Equal(0, ritorno)
            Assert.Equal(1, ld.assenzaDiUnaCartellaFissaPrimaria_())
            Assert.Equal(0, ld.assenzaDiTutteLeCartelleFissePrimarie_())

            For Each t As String In {"Versione libreria non compatibile", "deve terminare con < ...\lavori >",
                                     "dirlav errato o mancante", "non è presente o non è accessibile"}
                Assert.Contains(d.Seen, Function(s) s.Contains(t))
            Next
        End Using
    End Sub

End Class
