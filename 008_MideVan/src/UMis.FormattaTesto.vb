Option Strict On
Option Explicit On

Imports System.ComponentModel

Partial Public Module UMis

    ''' <summary>
    ''' Rappresentazione del testo della misura
    ''' </summary>
    ''' <param name="val">Valore del numero</param>
    ''' <param name="di">Dimensione</param>
    ''' <param name="tid">Tipo di dimensione</param>
    ''' <param name="esp">Esponente per potenza ennesima</param>
    ''' <param name="ium">Indice di unità di misura</param>
    ''' <param name="opz">Opzioni di formattazione del testo del numero</param>
    ''' <param name="ft">Componente che implementa l'interfaccia di formattazione</param>
    Public Sub TestoNumeroDaIndice(ByVal val As Double, _
                                ByVal di As Dimensione, ByVal tid As TipoDimensione, ByVal esp As Double, ByVal ium As Integer, _
                                ByVal opz As OpzTestoNumero, ByVal ft As IFormattaTestoMisura)
        ' Writes only the number, as one or more pieces through ft; the caller adds any unit
        ' symbol.
        Dim intero As Int32
        Dim intero1 As Int32
        Dim ordine As Int32
        Dim residuo As Double
        Dim fattore As Double

        ' NaN and the infinities are caught before unit conversion and rounding, because
        ' Convert.ToInt32 throws OverflowException on a NaN or infinite logarithm.
        If Double.IsNaN(val) Then
            ft.TestoSemplice("NaN")
            Exit Sub
        End If
        If Double.IsPositiveInfinity(val) Then
            ft.TestoSemplice("+inf.")
            Exit Sub
        End If
        If Double.IsNegativeInfinity(val) Then
            ft.TestoSemplice("-inf.")
            Exit Sub
        End If

        '
        ' Conversione da indice a unita corrente
        '
        val = ValoreUnitaDaIndice(val, di, tid, esp, ium)

        ' Double.Epsilon is the smallest positive subnormal, about 4.9E-324, so only zero and plus
        ' or minus Double.Epsilon reach the final "0". This also keeps Log10(0) = -Infinity away
        ' from Convert.ToInt32.
        If Math.Abs(val) > Double.Epsilon Then

            Select Case opz.Arrotondamento

                Case OpzTestoNumero.MetodoArrotondamento.Decimali
                    ' The N format uses the current culture's separators; 1234.5 with Decimali = 2
                    ' gives "1,234.50" in en-US. The Decimali setter keeps the value in 0..10, but
                    ' the constructors do not.
                    ft.TestoSemplice(String.Format("{0:N" & opz.Decimali & "}", val))

                Case OpzTestoNumero.MetodoArrotondamento.CifreSignificative

                    ' Prendo l'ordine di grandezza
                    intero = Convert.ToInt32(Math.Floor(Math.Log10(Math.Abs(val))))
                    ' Math.Floor takes the logarithm down to the integer below: 500
                    ' has Log10 2.70, so intero = 2. ordine is the power of ten of the last kept
                    ' digit: 123456789 has intero 8, so with 6 digits ordine = 8 - 6 + 1 = 3.
                    ordine = intero - opz.CifreSignificative + 1
                    If ordine > 0 Then
                        ' IEEERemainder returns val - 10^ordine * round(val / 10^ordine), so
                        ' subtracting it rounds val to the nearest multiple.
                        ' IEEERemainder(123456789, 1000) = -211, and the text is 123457000, with
                        ' no group separators.
                        residuo = Math.IEEERemainder(val, 10 ^ ordine)
                        ft.TestoSemplice((val - residuo).ToString())
                    Else
                        ' When ordine <= 0, the kept digits are decimals: 3.14159 has intero 0, so
                        ' 6 digits give N5 and the text "3.14159".
                        ft.TestoSemplice(String.Format("{0:N" & (-ordine) & "}", val))
                    End If

                ' Both methods round to a step that is a power of ten in the index unit. The step
                ' is converted with the same call as val, so it ends up in the unit shown.
                Case OpzTestoNumero.MetodoArrotondamento.UnitaBase, _
                    OpzTestoNumero.MetodoArrotondamento.UnitaPredefinito

                    ' Conversione in unita predefinita
                    fattore = 1
                    If opz.Arrotondamento = OpzTestoNumero.MetodoArrotondamento.UnitaBase Then
                        fattore = 10 ^ opz.OrdineBase
                    Else
                        ' The exponent is OrdinePredefinito plus the order that
                        ' OrdineUnitaPredefinita gives for the dimension.
                        fattore = 10 ^ (OrdineUnitaPredefinita(di) + opz.OrdinePredefinito)
                    End If
                    fattore = ValoreUnitaDaIndice(fattore, di, tid, esp, ium)

                    ' The converted step is snapped to the nearest power of ten in the current
                    ' unit. A step of 0.254 has Log10 -0.595, which rounds to -1, so the step
                    ' becomes 0.1. A zero step would make Convert.ToInt32 throw OverflowException.
                    intero1 = Convert.ToInt32(Math.Log10(Math.Abs(fattore)))
                    ' The sign follows val. Only absolute values are compared below, and
                    ' IEEERemainder gives the same result for either sign of the divisor.
                    If val < 0 Then
                        fattore = -10 ^ intero1
                    Else
                        fattore = 10 ^ intero1
                    End If

                    ' Values smaller in magnitude than one step print as "0", without decimals.
                    If Math.Abs(fattore) <= Math.Abs(val) Then
                        ' With step 0.1, 12.37 / 0.1 = 123.7 rounds to 124, the remainder is about
                        ' -0.03, and 12.4 is written.
                        residuo = Math.IEEERemainder(val, fattore)
                        ft.TestoSemplice((val - residuo).ToString())
                    Else
                        ' Non visualizzo
                        ft.TestoSemplice("0")
                    End If

                ' Any value outside the enum also lands here; the number is written with the
                ' default ToString and no rounding.
                Case Else ' OpzTestoNumero.MetodoArrotondamento.Nessuno
                    ft.TestoSemplice(val.ToString())
            End Select

        Else
            ft.TestoSemplice("0")
        End If

    End Sub

    ''' <summary>
    ''' Rappresentazione del testo della misura
    ''' </summary>
    ''' <param name="val">Valore del numero</param>
    ''' <param name="di">Dimensione</param>
    ''' <param name="tid">Tipo di dimensione</param>
    ''' <param name="esp">Esponente per potenza ennesima</param>
    ''' <param name="ium">Indice di unità di misura</param>
    ''' <param name="opz">Opzioni di formattazione del testo del numero</param>
    ''' <returns>Formattazione del numero</returns>
    Public Function TestoMisuraDaIndice(ByVal val As Double, _
                                            ByVal di As Dimensione, ByVal tid As TipoDimensione, ByVal esp As Double, ByVal ium As Integer, _
                                            ByVal opz As OpzTesto) As String
        ' Collects every piece written by the Sub overload, in call order, into one string.
        Dim itc As New FormattaTestoStringa
        TestoMisuraDaIndice(val, di, tid, esp, ium, opz, itc)
        Return itc.Testo
    End Function

    ''' <summary>
    ''' Rappresentazione del testo della misura
    ''' </summary>
    ''' <param name="val">Valore del numero</param>
    ''' <param name="di">Dimensione</param>
    ''' <param name="tid">Tipo di dimensione</param>
    ''' <param name="esp">Esponente per potenza ennesima</param>
    ''' <param name="ium">Indice di unità di misura</param>
    ''' <param name="opz">Opzioni di formattazione del testo del numero</param>
    ''' <param name="ft">Componente che implementa l'interfaccia di formattazione</param>
    Public Sub TestoMisuraDaIndice(ByVal val As Double, _
                                    ByVal di As Dimensione, ByVal tid As TipoDimensione, ByVal esp As Double, ByVal ium As Integer, _
                                    ByVal opz As OpzTesto, ByVal ft As IFormattaTestoMisura)
        ' The number always comes first. The separator and symbol follow only when UsaSimbolo is
        ' True, and they follow "NaN" or an infinity too.
        TestoNumeroDaIndice(val, di, tid, esp, ium, opz.OpzioniNumero, ft)
        If opz.UsaSimbolo Then
            ft.TestoSemplice(opz.Separatore)
            TestoSimboloDaIndice(di, tid, esp, ium, opz.OpzioniSimbolo, ft)
        End If
    End Sub

    ''' <summary>
    ''' Formattazione del testo per la misura
    ''' </summary>
    Public Interface IFormattaTestoMisura
        ''' <summary>
        ''' Testo semplice
        ''' </summary>
        Sub TestoSemplice(ByVal txt As String)

        ''' <summary>
        ''' Testo all'apice
        ''' </summary>
        Sub TestoApice(ByVal txt As String)

        ''' <summary>
        ''' Testo al pedice
        ''' </summary>
        Sub TestoPedice(ByVal txt As String)

        ''' <summary>
        ''' Simbolo di moltiplicazione
        ''' </summary>
        Sub SimboloMoltiplicazione()

        ''' <summary>
        ''' Simbolo di divisione
        ''' </summary>
        Sub SimboloDivisione()
    End Interface

    ''' <summary>
    ''' Plain-text writer: superscript and subscript text is appended inline with no marker, so an
    ''' exponent 2 after m gives "m2". Multiplication and division become "*" and "/".
    ''' </summary>
    Friend NotInheritable Class FormattaTestoStringa
        Implements IFormattaTestoMisura

        Private m_tes As String = ""

        Friend Sub New()
        End Sub

        Public ReadOnly Property Testo() As String
            Get
                Return m_tes
            End Get
        End Property

        Friend Sub TestoApice(ByVal txt As String) Implements IFormattaTestoMisura.TestoApice
            m_tes = m_tes & txt
        End Sub

        Friend Sub TestoPedice(ByVal txt As String) Implements IFormattaTestoMisura.TestoPedice
            m_tes = m_tes & txt
        End Sub

        Friend Sub TestoSemplice(ByVal txt As String) Implements IFormattaTestoMisura.TestoSemplice
            m_tes = m_tes & txt
        End Sub

        Public Sub SimboloDivisione() Implements IFormattaTestoMisura.SimboloDivisione
            m_tes = m_tes & "/"
        End Sub

        Public Sub SimboloMoltiplicazione() Implements IFormattaTestoMisura.SimboloMoltiplicazione
            m_tes = m_tes & "*"
        End Sub
    End Class

    ''' <summary>
    ''' Nessuna = 0 is the value of a Dimensione that was never assigned.
    ''' </summary>
    <Serializable()> _
    Public Enum Dimensione
        Nessuna = 0
        AngoloPiano = 1
        Lunghezza = 2
        Superficie = 3
        Volume = 4
        Massa = 5
        Forza = 6
        Coppia = 7
        CaricoLineare = 8
        Pressione = 9
        PesoDiVolume = 10
        Tempo = 11
        Velocita = 12
        Accelerazione = 13
        Energia = 14
        VelocitaAngolare = 15
    End Enum

    <Serializable()> _
    Public Enum TipoDimensione
        Diretta = 0
        Inversa = 1
        Potenza = 2
        ''' <summary>Nessun tipo particolare (né inversa né potenza): la dimensione diretta.</summary>
        Nessuno = Diretta
        Nessuna = Diretta
        ''' <summary>Dimensione alla prima potenza (una lunghezza, una forza): la dimensione diretta.</summary>
        Lineare = Diretta
    End Enum

    ''' <summary>
    ''' Numeric values are set explicitly and do not follow declaration order. Code that maps an
    ''' integer index to a unit relies on these numbers, so they must stay unique and unchanged.
    ''' </summary>
    <Serializable()> _
    Public Enum UnitaAccelerazione
        MetroAlSecondo2 = 1
        CentimetroAlSecondo2 = 0
        InchAlSecondo2 = 2
        FootAlSecondo2 = 3
        Gn = 4
        GnDecimi = 5
    End Enum

    <Serializable()> _
    Public Enum UnitaAngoloPiano
        Grado = 0
        Radiante = 1
    End Enum

    <Serializable()> _
    Public Enum UnitaCaricoLineare
        KiloGrammoForzaAlCentimetro = 4
        KiloGrammoForzaAlMetro = 5
        TonnellataForzaAlMetro = 6
        KiloNewtonAlMetro = 2
        DecaNewtonAlCentimetro = 0
        DecaNewtonAlMetro = 1
        NewtonAlMetro = 3
        PoundForceAlInch = 7
        PoundForceAlFoot = 8
    End Enum

    <Serializable()> _
    Public Enum UnitaCoppia
        KiloGrammoForzaPerCentimetro = 4
        KiloGrammoForzaPerMetro = 5
        TonnellataForzaPerMetro = 6
        KiloNewtonPerMetro = 3
        DecaNewtonPerCentimetro = 0
        DecaNewtonPerMetro = 1
        NewtonPerMetro = 2
        PoundForcePerInch = 7
        PoundForcePerFoot = 8
    End Enum

    <Serializable()> _
    Public Enum UnitaEnergia
        Joule = 0
        KiloJoule = 1
        MegaJoule = 2
        Caloria = 3
        KiloCaloria = 4
        KiloWattora = 5
        BTU = 6
    End Enum

    <Serializable()> _
    Public Enum UnitaForza
        TonnellataForza = 4
        KiloGrammoForza = 5
        GrammoForza = 6
        MegaNewton = 3
        KiloNewton = 1
        DecaNewton = 0
        Newton = 2
        OunceForce = 7
        PoundForce = 8
    End Enum

    <Serializable()> _
    Public Enum UnitaLunghezza
        Metro = 1
        Centimetro = 0
        Millimetro = 2
        Inch = 3
        Foot = 4
        Yard = 5
    End Enum

    <Serializable()> _
    Public Enum UnitaMassa
        Tonnellata = 1
        KiloGrammo = 0
        Grammo = 2
        Ounce = 3
        Pound = 4
    End Enum

    <Serializable()> _
    Public Enum UnitaPesoDiVolume
        TonnellataForzaAlMetro3 = 4
        KiloGrammoForzaAlMetro3 = 5
        KiloGrammoForzaAlCentimetro3 = 6
        KiloNewtonAlMetro3 = 1
        NewtonAlMetro3 = 2
        DecaNewtonAlMetro3 = 3
        DecaNewtonAlCentimetro3 = 0
        PoundForceAlInch3 = 7
        PoundForceAlFoot3 = 8
    End Enum

    <Serializable()> _
    Public Enum UnitaPressione
        TonnellataForzaAlMetro2 = 11
        KiloGrammoForzaAlCentimetro2 = 12
        KiloGrammoForzaAlMetro2 = 13
        KiloNewtonAlMetro2 = 1
        DecaNewtonAlMillimetro2 = 2
        DecaNewtonAlCentimetro2 = 0
        DecaNewtonAlMetro2 = 3
        NewtonAlMillimetro2 = 4
        GigaPascal = 5
        MegaPascal = 6
        KiloPascal = 7
        Pascal = 8
        Bar = 9
        Atmosfera = 10
        PoundForceAlInch2 = 14
        PoundForceAlFoot2 = 15
    End Enum

    <Serializable()> _
    Public Enum UnitaSuperficie
        Metro2 = 1
        Centimetro2 = 0
        Millimetro2 = 2
        Inch2 = 3
        Foot2 = 4
        Yard2 = 5
    End Enum

    <Serializable()> _
    Public Enum UnitaTempo
        Secondo = 0
        Minuto = 1
        Ora = 2
        Giorno = 3
        Settimana = 4
        Anno = 5
    End Enum

End Module
