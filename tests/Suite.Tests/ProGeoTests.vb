Imports System.ComponentModel
Imports Xunit
Imports MideVan
Imports MideVan.ProGeo

''' <summary>
''' The geotechnical models (002). Eight of the nine constructors hold the expiry check, which
''' refuses any build made now, and their data, options and results are created only by the model:
''' the tests assert the refusal and drive the calculation steps that those models call. ModCarTer
''' holds no check and computes for real.
''' </summary>
Public Class ProGeoTests

    <Fact>
    Public Sub ModelsAndTheirFileWrappersRefuseThisBuild()
        Dim nuovi As New List(Of Func(Of Object)) From {
            Function() New ModIperFond(), Function() New ModSuperFond(), Function() New ModCedoGran(),
            Function() New ModCedoEdo(), Function() New ModSpintaMuro(), Function() New ModPortaPal(), Function() New ModPaliElas(), Function() New ModPaliSol(),
            Function() New DBCedoGran(), Function() New DBIperFond(), Function() New DBSuperFond()}
        For i As Integer = 0 To nuovi.Count - 1
            Assert.IsType(Of LicenseException)(Record.Exception(nuovi(i)))
        Next
    End Sub

    <Fact>
    Public Sub SoilParametersFromTheLayersAndAnSptTest()
        ' Its default layers and one SPT test, computed in one task per layer and test.
        Dim m As New ModCarTer()
        ' Entered with the checks off, as imports do; the default layers have no grain size yet.
        m.Dati.ControllaOgniDatoInserito = False
        m.Dati.SptAggiungi()
        ' The calculation checks the data first.
        Dim ex As Exception = Record.Exception(Function() m.Calcola(New ErrAscoltaEccezione()))
        Assert.StartsWith("Diametro al 50% di passante dello strato 1", ex.Message)
        Assert.False(m.Risultati.Validi)
        For i As Integer = 0 To m.Dati.StrNumero - 1
            m.Dati.StrGt(i) = 0.002
            m.Dati.StrGd(i) = 0.0018
            m.Dati.StrD50(i) = 0.2 + i
        Next
        Assert.True(m.Calcola(New ErrAscoltaEccezione()))
        Assert.True(m.Risultati.Validi)
    End Sub

    <Fact>
    Public Sub OedometricSettlementElevationsAsTheModelBuildsThem()
        ' ModCedoEdo: foundation at 0, layers from 0, -100 and -250, the deepest point 300 under
        ' the last layer, a water table above the foundation; strips at most 100 high.
        Dim qno As New SDaVetDouble
        qno.Numero = 7
        For i As Integer = 0 To 6
            qno.Elemento(i) = {0.0, 0.0, -550.0, 50.0, 0.0, -100.0, -250.0}(i)
        Next
        qno.EliminaMaggiori(0)
        qno.OrdDecrescente()
        qno.OrdEliminaDoppi()
        qno.OrdDeltaMax(100)
        Dim q As New List(Of Double)
        For i As Integer = 0 To qno.Numero - 1
            q.Add(qno.Elemento(i))
        Next
        Assert.Equal({0.0, -100.0, -175.0, -250.0, -350.0, -450.0, -550.0}, q)
    End Sub

    <Fact>
    Public Sub CarTerSavedAndOpenedThroughItsFileWrapper()
        ' As a program does: the model computed, saved by its DB wrapper, opened into a new one.
        Dim dp As New EstDatiProgramma("|diroot=" & TestRoot.Make() & "|", Est.LivelloProtezione.Nessuno, "IS CarTer", "ct", "ctr", "19",
            {MideVan03.Chiave.IndiceModulo.DorriLin}, "0001", Nothing, Nothing, Nothing, Nothing)
        Dim db As New DBCarTer()
        Dim m As ModCarTer = db.Modello
        m.Descrizione = "Rilevato <A>"
        m.Dati.ControllaOgniDatoInserito = False
        m.Dati.SptAggiungi()
        For i As Integer = 0 To m.Dati.StrNumero - 1
            m.Dati.StrGt(i) = 0.002
            m.Dati.StrGd(i) = 0.0018
            m.Dati.StrD50(i) = 0.2 + i
        Next
        Assert.True(m.Calcola())
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".ctr")
        db.SalvaFile(fn, dp)
        Dim letto As New DBCarTer()
        letto.ApriFile(fn, dp)
        ' Layers (their soil classes too), tests, methods, options and the results, still valid.
        Assert.Equal("Rilevato <A>", letto.Modello.Descrizione)
        Assert.Equal(1.2, letto.Modello.Dati.StrD50(1))
        Assert.Equal(m.Dati.SptNumero, letto.Modello.Dati.SptNumero)
        Assert.True(letto.Modello.Dati.Equals(m.Dati))
        Assert.True(letto.Modello.Risultati.Validi)
        Assert.True(letto = db)
        ' A file of another program is not opened: the model stays as it was.
        Dim altro As New DBCarTer()
        AppMod.ModelSalvaXML(m, fn, "IS_Altro", "19", Nothing, db.Dati)
        altro.ApriFile(fn, dp)
        Assert.Equal(String.Empty, altro.Modello.Descrizione)
    End Sub

End Class
