Imports System.Drawing
Imports Xunit
Imports MideVan

''' <summary>
''' DXF (008 DXF*, Dxf). The readers and writers are behind the expiry check (the refusal is
''' asserted in CoreReportTests): the tests begin behind it, with the data the reader fills and
''' the writer empties, and the palette both use.
''' </summary>
Public Class CoreDxfTests

    <Fact>
    Public Sub DrawingDataTablesAndPalette()
        Dim dati As New DXFDati
        dati.AggiungiLayer(New Dxf.DXFLayer With {.Name = "Muri", .Color = 1})
        dati.AggiungiLayer(New Dxf.DXFLayer With {.Name = "Quote", .Color = 5})
        dati.AggiungiLType(New Dxf.DXFLType With {.Name = "DASHED"})
        Dim riga As New Dxf.DXFEntLine With {.LayerName = "Muri"}
        dati.Entities.AggiungiEntLine(riga)
        ' Entries are found whatever the case of their names.
        Assert.Same(dati.TrovaLayer("Quote"), dati.TrovaLayer("QUOTE"))
        Assert.Equal(5, dati.TrovaLayer("quote").Color)
        Assert.NotNull(dati.TrovaLType("dashed"))
        Assert.Null(dati.TrovaLayer("Testi"))
        dati.RimuoviLayer()
        Assert.Equal(1, dati.NumeroLayer)
        Assert.Null(dati.TrovaLayer("Quote"))
        ' Emptying clears the tables and the entities alike.
        dati.Svuota()
        Assert.Equal(0, dati.NumeroLayer)
        Assert.Equal(0, dati.NumeroLType)
        Assert.Null(dati.TrovaLayer("Muri"))

        ' Palette: the lowest index of a colour wins, others go to the nearest entry.
        Assert.Equal(Color.FromArgb(255, 0, 0).ToArgb(), Dxf.ColoreACI(1).ToArgb())
        Assert.Equal(1, Dxf.IndiceACI(Color.Red))
        Assert.Equal(7, Dxf.IndiceACI(Color.White))
        Assert.Equal(0, Dxf.IndiceACI(Color.Black))
        Assert.Equal(5, Dxf.IndiceACI(Color.FromArgb(0, 0, 250)))
        For i As Integer = 1 To 9
            Assert.Equal(i, Dxf.IndiceACI(Dxf.ColoreACI(i)))
        Next
    End Sub

End Class
