Imports System.Globalization
Imports System.Threading
Imports Xunit
Imports MideVan
Imports MideVan.UMis

''' <summary>Units and numbers of the core (008 UMis, UMisConvenzioni, UMisGrandezza, UMisSistema).</summary>
Public Class CoreUnitsTests

    Public Sub New()
        ' The number texts follow the current culture; the tests read them with the invariant one.
        Thread.CurrentThread.CurrentCulture = CultureInfo.InvariantCulture
    End Sub

    <Fact>
    Public Sub ConventionsConvertAndFormatAsTheProgramsUseThem()
        ' As CalveDex keeps its units: metres and kilonewton chosen by the user, cm and daN inside.
        Dim cnv As UMisConvenzioni = UMisConvenzioni.Predefinito
        cnv(UMisConvenzioni.Tipologia.Lunghezze) = UnitaLunghezza.Metro
        cnv(UMisConvenzioni.Tipologia.Forze) = UnitaForza.KiloNewton
        cnv(UMisConvenzioni.Tipologia.Tensioni) = UnitaPressione.MegaPascal

        Assert.Equal(250.0, cnv.ValoreBase(2.5, UMisConvenzioni.Tipologia.Lunghezze), 9)
        Assert.Equal(2.5, cnv.ValoreUnita(250.0, UMisConvenzioni.Tipologia.Lunghezze), 9)
        Assert.Equal(100.0, cnv.ValoreBase(1.0, UMisConvenzioni.Tipologia.Forze), 9)
        ' 1 MPa = 1 N/mm2 = 10 daN/cm2
        Assert.Equal(10.0, cnv.ValoreBase(1.0, UMisConvenzioni.Tipologia.Tensioni), 9)
        ' The paired tipologia keeps its own unit.
        Assert.Equal(1.0, cnv.ValoreBase(1.0, UMisConvenzioni.Tipologia.CarichiDiSuperficie), 9)

        Assert.Equal("m", cnv.Simbolo(UMisConvenzioni.Tipologia.Lunghezze))
        Dim opz As New OpzTesto(OpzTestoNumero.MetodoArrotondamento.Decimali, 2, 6, 0)
        Assert.Equal("2.50 [m]", cnv.TestoMisura(250.0, UMisConvenzioni.Tipologia.Lunghezze, opz))
        Assert.Equal("1.50", cnv.TestoNumero(150.0, UMisConvenzioni.Tipologia.Forze, opz.OpzioniNumero))
        Assert.Equal("[m]", cnv.TestoSimbolo(UMisConvenzioni.Tipologia.Lunghezze, OpzTestoSimbolo.Predefinito))
    End Sub

    <Fact>
    Public Sub ConventionsRefuseUnknownUnitsAndStayApart()
        Dim cnv As New UMisConvenzioni
        Dim e = Assert.Throws(Of ErrDatoInadattoException)(Sub() cnv(UMisConvenzioni.Tipologia.Lunghezze) = 99)
        Assert.Equal("Unità di misura sconosciuta.", e.Message)
        Assert.Equal(CInt(BaseLunghezza()), cnv(UMisConvenzioni.Tipologia.Lunghezze))
        ' A number valid for pressures (MegaPascal = 6) is no length.
        Assert.Throws(Of ErrDatoInadattoException)(Sub() cnv(UMisConvenzioni.Tipologia.Lunghezze) = UnitaPressione.MegaPascal)
        Assert.Throws(Of ErrDatoInadattoException)(Function() cnv.ValoreBase(1.0, UMisConvenzioni.Tipologia.Nessuna))
        Assert.Throws(Of ErrDatoInadattoException)(Function() cnv.TestoMisura(1.0, UMisConvenzioni.Tipologia.Nessuna, OpzTesto.Predefinito))

        ' The default is built anew at each read; a clone is equal and independent.
        Dim a As UMisConvenzioni = UMisConvenzioni.Predefinito
        a(UMisConvenzioni.Tipologia.Volumi) = UnitaVolume.Metro3
        Assert.Equal(CInt(BaseVolume()), UMisConvenzioni.Predefinito(UMisConvenzioni.Tipologia.Volumi))
        Dim b As UMisConvenzioni = a.Clone()
        Assert.Equal(a, b)
        b(UMisConvenzioni.Tipologia.AreeFerri) = UnitaSuperficie.Millimetro2
        Assert.NotEqual(a, b)
        Assert.Equal(CInt(BaseSuperficie()), a(UMisConvenzioni.Tipologia.AreeFerri))
    End Sub

    <Fact>
    Public Sub DirectInverseAndPowerConversions()
        Assert.Equal(7.62, ConvertiLunghezza(3.0, UnitaLunghezza.Inch, UnitaLunghezza.Centimetro), 12)
        Assert.Equal(3.0, ConvertiInversoLunghezza(7.62, UnitaLunghezza.Inch, UnitaLunghezza.Centimetro), 12)
        Assert.Equal(2.54 ^ 4, ConvertiPotenzaLunghezza(1.0, 4, UnitaLunghezza.Inch, UnitaLunghezza.Centimetro), 9)
        ' 1 kgf = 9.80665 N; 1 t/m3 = 9.80665 kN/m3
        Assert.Equal(0.980665, ConvertiForza(1.0, UnitaForza.KiloGrammoForza, UnitaForza.DecaNewton), 12)
        Assert.Equal(9.80665, ConvertiPesoDiVolume(1.0, UnitaPesoDiVolume.TonnellataForzaAlMetro3, UnitaPesoDiVolume.KiloNewtonAlMetro3), 9)
        Assert.Equal(180.0, ConvertiAngoloPiano(Math.PI, UnitaAngoloPiano.Radiante, UnitaAngoloPiano.Grado), 9)

        ' A quantity by unit index: index into the dimension's unit list, result in the base unit.
        Assert.Equal(10.0, UMisGrandezza.Pressione.ValoreBase(1.0, UnitaPressione.MegaPascal), 9)
        Assert.Equal(1.0, UMisGrandezza.Pressione.ValoreUnita(10.0, UnitaPressione.MegaPascal), 9)
        ' Per MPa is one tenth of per daN/cm2.
        Assert.Equal(0.1, UMisGrandezza.InversoPressione.ValoreBase(1.0, UnitaPressione.MegaPascal), 12)
        Dim cm4 As UMisGrandezza = UMisGrandezza.DaDimensione(Dimensione.Lunghezza, TipoDimensione.Potenza, 4)
        Assert.Equal(100000000.0, cm4.ValoreBase(1.0, UnitaLunghezza.Metro), 3)
        Assert.Equal("[MPa-1]", UMisGrandezza.InversoPressione.TestoSimbolo(UnitaPressione.MegaPascal, OpzTestoSimbolo.Predefinito))
        Assert.Throws(Of ErrDatoInadattoException)(Function() UMisGrandezza.Lunghezza.ValoreBase(1.0, 42))
        ' No dimension: the value passes unchanged and no symbol is written.
        Assert.Equal(3.5, UMisGrandezza.Nessuna.ValoreBase(3.5, 0))
        Assert.Equal("", UMisGrandezza.Nessuna.TestoSimbolo(0, OpzTestoSimbolo.Predefinito))
    End Sub

    <Fact>
    Public Sub ConversionTablesAgreeBothWaysAndInChains()
        ' Every table: a to b and back is 1, a to b to c is a to c (to the rounding of the published
        ' constants; a slip of a power of ten is far beyond it).
        Dim tabelle = GetType(UMis).GetMethods().Where(Function(m) m.Name.StartsWith("FattoreConversione")).ToList()
        Assert.Equal(15, tabelle.Count)
        Dim errori As New List(Of String)
        For Each m As Reflection.MethodInfo In tabelle
            Dim unita As Array = [Enum].GetValues(m.GetParameters()(0).ParameterType)
            Dim f = Function(a As Object, b As Object) CDbl(m.Invoke(Nothing, {a, b}))
            For Each a As Object In unita
                For Each b As Object In unita
                    If Math.Abs(f(a, b) * f(b, a) - 1) > 0.001 Then errori.Add(m.Name & " " & a.ToString() & "<>" & b.ToString() & " " & (f(a, b) * f(b, a) - 1).ToString("E2"))
                    For Each c As Object In unita
                        If Math.Abs(f(a, b) * f(b, c) / f(a, c) - 1) > 0.001 Then errori.Add(m.Name & " " & a.ToString() & ">" & b.ToString() & ">" & c.ToString() & " " & (f(a, b) * f(b, c) / f(a, c) - 1).ToString("E2"))
                    Next
                Next
            Next
        Next
        Assert.True(errori.Count = 0, String.Join(vbLf, errori))
        ' Areas and volumes follow the lengths; a pressure is a force over an area.
        Dim circa = Sub(atteso As Double, valore As Double) Assert.InRange(valore / atteso, 0.99999, 1.00001)
        circa(FattoreConversioneLunghezza(UnitaLunghezza.Foot, UnitaLunghezza.Millimetro) ^ 2, FattoreConversioneSuperficie(UnitaSuperficie.Foot2, UnitaSuperficie.Millimetro2))
        circa(FattoreConversioneLunghezza(UnitaLunghezza.Inch, UnitaLunghezza.Centimetro) ^ 3, FattoreConversioneVolume(UnitaVolume.Inch3, UnitaVolume.Centimetro3))
        circa(FattoreConversioneForza(UnitaForza.PoundForce, UnitaForza.Newton) / 0.0254 ^ 2, FattoreConversionePressione(UnitaPressione.PoundForceAlInch2, UnitaPressione.Pascal))
        circa(FattoreConversioneForza(UnitaForza.KiloNewton, UnitaForza.DecaNewton) * 100, FattoreConversioneCoppia(UnitaCoppia.KiloNewtonPerMetro, UnitaCoppia.DecaNewtonPerCentimetro))
        Assert.Equal(1 / 980.665, FattoreConversioneAccelerazione(UnitaAccelerazione.CentimetroAlSecondo2, UnitaAccelerazione.Gn), 12)
        ' Unit weights and pressures between SI and technical units.
        Assert.Equal(1 / 9.80665, ConvertiPesoDiVolume(1.0, UnitaPesoDiVolume.KiloNewtonAlMetro3, UnitaPesoDiVolume.TonnellataForzaAlMetro3), 12)
        Assert.Equal(10 / 98066.5, ConvertiPressione(1.0, UnitaPressione.DecaNewtonAlMetro2, UnitaPressione.KiloGrammoForzaAlCentimetro2), 12)
    End Sub

    <Fact>
    Public Sub NumberTextRoundingMethods()
        Dim cm As Integer = UnitaLunghezza.Centimetro
        Dim cifre As New OpzTestoNumero(OpzTestoNumero.MetodoArrotondamento.CifreSignificative, 2, 6, 0)
        Assert.Equal("123457000", TestoNumeroDaIndice(123456789.0, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, cifre))
        Assert.Equal("3.14159", TestoNumeroDaIndice(Math.PI, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, cifre))
        ' A leading 9 keeps all six digits, not five.
        Assert.Equal("987.654", TestoNumeroDaIndice(987.654, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, cifre))
        ' Steps of a power of ten in the base unit (here 0.1 cm), shown in the unit asked.
        Dim passo As New OpzTestoNumero(OpzTestoNumero.MetodoArrotondamento.UnitaBase, 2, 6, -1)
        Assert.Equal("12.4", TestoNumeroDaIndice(12.37, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, passo))
        Assert.Equal("0", TestoNumeroDaIndice(0.04, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, passo))
        Assert.Equal("124", TestoNumeroDaIndice(12.37, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, UnitaLunghezza.Millimetro, passo))
        Dim niente As New OpzTestoNumero(OpzTestoNumero.MetodoArrotondamento.Nessuno, 2, 6, 0)
        Assert.Equal("0.125", TestoNumeroDaIndice(0.125, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, niente))

        ' Values no rounding can take.
        Dim opz As OpzTesto = OpzTesto.Predefinito
        Assert.Equal("NaN [cm]", TestoMisuraDaIndice(Double.NaN, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, opz))
        Assert.Equal("+inf. [cm]", TestoMisuraDaIndice(Double.PositiveInfinity, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, opz))
        Assert.Equal("-inf.", TestoMisuraDaIndice(Double.NegativeInfinity, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, OpzTesto.PredefinitoSenzaSimbolo))
        Assert.Equal("0 [cm]", TestoMisuraDaIndice(0.0, Dimensione.Lunghezza, TipoDimensione.Diretta, 1, cm, opz))
    End Sub

    <Fact>
    Public Sub CatalogueFileThatFailsToLoadCanBeSavedAgain()
        ' As the catalogues are kept (XmlFileSalvaOggetto, XmlFileApriOggetto): a file cut short,
        ' or left empty, is refused, and the catalogue is then saved over it and read back.
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        Dim cat As New CtlStratigrafie()
        cat.StrAggiungi("Sabbia")
        XmlConv.XmlFileSalvaOggetto(fn, cat)
        Dim testo As String = IO.File.ReadAllText(fn)
        For Each resto As String In {testo.Substring(0, testo.Length \ 2), ""}
            IO.File.WriteAllText(fn, resto)
            Assert.ThrowsAny(Of Exception)(Sub() XmlConv.XmlFileApriOggetto(fn, New CtlStratigrafie()))
            XmlConv.XmlFileSalvaOggetto(fn, cat)
            Dim letto As New CtlStratigrafie()
            XmlConv.XmlFileApriOggetto(fn, letto)
            Assert.Equal("Sabbia", letto(0).Nome)
        Next
        IO.File.Delete(fn)
    End Sub

    <Fact>
    Public Sub UnitSystemsFormatQuantities()
        Dim si As UMisSistema = UMisSistema.SistemaSI
        Dim kgf As UMisSistema = UMisSistema.SistemaKgfCm
        Dim opz As New OpzTesto(OpzTestoNumero.MetodoArrotondamento.Decimali, 1, 6, 0)
        ' 100 daN in the SI system (newton), 1 daN/cm2 = 100 kPa = 100000 Pa.
        Assert.Equal("1000.0 [N]", si.TestoMisura(100.0, UMisGrandezza.Forza, opz).Replace(",", ""))
        Assert.Equal("100000.0 [Pa]", si.TestoMisura(1.0, UMisGrandezza.Pressione, opz).Replace(",", ""))
        ' 1 daN = 1.0197 kgf
        Assert.Equal("1.0 [kgf]", kgf.TestoMisura(0.980665, UMisGrandezza.Forza, opz))
    End Sub

End Class
