Imports System.IO
Imports Xunit

Public Class PGestTests

    <Fact>
    Public Sub FoldersComeFromTheDirootField()
        Dim root As String = TestRoot.Make()
        Assert.Equal(1, p_gest.gest.Gestionale.ge3_DefinisciGenerali("PROVA", "PR", "19"))
        Dim ritorno As Integer
        p_gest.gest.Gestionale.ge3_DefinisciCartelleDefault("|diroot=" & root & "|dachi=calvedex|", ritorno)
        Assert.Equal(1, ritorno)
        Assert.Equal(root & "/lavori\lav001", p_gest.gest.Gestionale.ge2_dir.dirlav)
        Assert.Equal("calvedex", p_gest.gest.Gestionale.ge5_dachi)
    End Sub

End Class

Public Class PGestRefusals

    <Fact>
    Public Sub MissingLavoroFileIsRefused()
        Dim root As String = TestRoot.Make()
        IO.File.Delete(IO.Path.Combine(root, "impostazioni/lavoro"))
        Dim ritorno As Integer
        Using d As New Dialogs()
            p_gest.gest.Gestionale.ge3_DefinisciCartelleDefault("|diroot=" & root & "|", ritorno)
            Assert.Equal(0, ritorno)
            Assert.Contains(d.Seen, Function(s) s.Contains("lavoro errato o mancante"))
        End Using
    End Sub

End Class
