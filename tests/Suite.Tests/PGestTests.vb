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
        Assert.Equal(root.ToLower() & "\lavori\lav001", p_gest.gest.Gestionale.ge2_dir.dirlav.Replace("/lavori\", "\lavori\"))
        Assert.Equal("calvedex", p_gest.gest.Gestionale.ge5_dachi)
    End Sub

End Class
