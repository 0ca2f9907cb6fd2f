' Builds the printable symbols of derived units (pressure, weight per volume, time, velocity,
' acceleration, energy and a linear-load power form) by sending text pieces, subscripts,
' superscripts and division or multiplication signs, in order, to an IFormattaTestoMisura
' formatter. Each public pair has a Function that creates a FormattaTestoStringa, hands it to the
' Sub overload of the same name and returns its Testo. Each Sub picks a branch from the unit enum
' and calls private overloads (SimboloBaseForza, SimboloBaseLunghezza, SimboloBaseTempo,
' SimboloBasePressione) that each write one component. Power forms scale each component's exponent
' by its dimension and, for a negative exponent, swap numerator and denominator so the printed
' superscripts are magnitudes.
Imports System.Runtime.Serialization.Formatters.Soap
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Math

Partial Public Module UMis

#Region "Misure derivate"

    ''' <summary>
    ''' Writes a linear-load unit raised to esp; force and length get the same exponent magnitude,
    ''' so esp = -2 prints length, superscript 2, division sign, force, superscript 2, and esp = 2
    ''' prints the same with force first.
    ''' </summary>
    Public Sub SimboloPotenzaCaricoLineare(ByVal um As UnitaCaricoLineare, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        ' Zero takes the Else branch, so both parts are printed with a superscript of 0 rather
        ' than being dropped.
        If esp < 0 Then
            SimboloBaseLunghezza(um, ft)
            ' Double.ToString uses the current culture, so a fractional exponent such as 1.5 is
            ' printed with the local decimal separator.
            ft.TestoApice((-esp).ToString)
            ft.SimboloDivisione()
            SimboloBaseForza(um, ft)
            ft.TestoApice((-esp).ToString)
        Else
            SimboloBaseForza(um, ft)
            ft.TestoApice(esp.ToString)
            ft.SimboloDivisione()
            SimboloBaseLunghezza(um, ft)
            ft.TestoApice(esp.ToString)
        End If
    End Sub

    'Pressione
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaPressione, ByVal ft As IFormattaTestoMisura)
        ' Writes only the area's length base for the force-over-area pressure units; the named
        ' units (pascal family, bar, atm, psi) fall to the "Errore" text, so callers route only
        ' the composite group here.
        Select Case um
            Case UnitaPressione.TonnellataForzaAlMetro2
                ft.TestoSemplice("m")
            Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                ft.TestoSemplice("cm")
            Case UnitaPressione.KiloGrammoForzaAlMetro2
                ft.TestoSemplice("m")
            Case UnitaPressione.KiloNewtonAlMetro2
                ft.TestoSemplice("m")
            Case UnitaPressione.DecaNewtonAlMillimetro2
                ft.TestoSemplice("mm")
            Case UnitaPressione.DecaNewtonAlCentimetro2
                ft.TestoSemplice("cm")
            Case UnitaPressione.DecaNewtonAlMetro2
                ft.TestoSemplice("m")
            Case UnitaPressione.NewtonAlMillimetro2
                ft.TestoSemplice("mm")
            Case UnitaPressione.PoundForceAlFoot2
                ft.TestoSemplice("ft")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Private Sub SimboloBaseForza(ByVal um As UnitaPressione, ByVal ft As IFormattaTestoMisura)
        ' Force part of the composite pressure units; for ton-force, kilogram-force and
        ' pound-force the subscript "f" is written right after the base text so it attaches to it,
        ' while newton-based units have no subscript.
        Select Case um
            Case UnitaPressione.TonnellataForzaAlMetro2
                ft.TestoSemplice("t")
                ft.TestoPedice("f")
            Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                ft.TestoSemplice("kg")
                ft.TestoPedice("f")
            Case UnitaPressione.KiloGrammoForzaAlMetro2
                ft.TestoSemplice("kg")
                ft.TestoPedice("f")
            Case UnitaPressione.KiloNewtonAlMetro2
                ft.TestoSemplice("kN")
            Case UnitaPressione.DecaNewtonAlMillimetro2
                ft.TestoSemplice("daN")
            Case UnitaPressione.DecaNewtonAlCentimetro2
                ft.TestoSemplice("daN")
            Case UnitaPressione.DecaNewtonAlMetro2
                ft.TestoSemplice("daN")
            Case UnitaPressione.NewtonAlMillimetro2
                ft.TestoSemplice("N")
            Case UnitaPressione.PoundForceAlFoot2
                ft.TestoSemplice("lb")
                ft.TestoPedice("f")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    ''' <summary>
    ''' Every public Function in this module follows this shape: a fresh string formatter collects
    ''' the pieces the Sub overload writes, and its accumulated Testo is returned, so a new
    ''' formatter is used on each call.
    ''' </summary>
    Public Function SimboloPressione(ByVal um As UnitaPressione) As String
        Dim tm As New FormattaTestoStringa
        SimboloPressione(um, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloPressione(ByVal um As UnitaPressione, ByVal ft As IFormattaTestoMisura)
        ' Splits units into those composed from a force and an area and those that have a single
        ' name of their own; any other value produces "Errore".
        Select Case um
            Case UnitaPressione.TonnellataForzaAlMetro2, _
                 UnitaPressione.KiloGrammoForzaAlCentimetro2, _
                 UnitaPressione.KiloGrammoForzaAlMetro2, _
                 UnitaPressione.KiloNewtonAlMetro2, _
                 UnitaPressione.DecaNewtonAlMillimetro2, _
                 UnitaPressione.DecaNewtonAlCentimetro2, _
                 UnitaPressione.DecaNewtonAlMetro2, _
                 UnitaPressione.NewtonAlMillimetro2, _
                 UnitaPressione.PoundForceAlFoot2
                ' Order matters because the formatter receives pieces in sequence: the superscript
                ' "2" must follow the length so it squares the area, e.g. KiloNewtonAlMetro2 gives
                ' "kN", division sign, "m", superscript 2.
                SimboloBaseForza(um, ft)
                ft.SimboloDivisione()
                SimboloBaseLunghezza(um, ft)
                ft.TestoApice("2")
            Case UnitaPressione.GigaPascal, _
                 UnitaPressione.MegaPascal, _
                 UnitaPressione.KiloPascal, _
                 UnitaPressione.Pascal, _
                 UnitaPressione.Bar, _
                 UnitaPressione.Atmosfera, _
                 UnitaPressione.PoundForceAlInch2
                ' Named units are written whole by the helper, e.g. Bar gives "bar" and
                ' PoundForceAlInch2 gives "psi".
                SimboloBasePressione(um, ft)
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Private Sub SimboloBasePressione(ByVal um As UnitaPressione, ByVal ft As IFormattaTestoMisura)
        ' Holds the single-name pressure symbols; composite units reach the "Errore" fallback
        ' here, so only the second group of the public methods calls it.
        Select Case um
            Case UnitaPressione.GigaPascal
                ft.TestoSemplice("GPa")
            Case UnitaPressione.MegaPascal
                ft.TestoSemplice("MPa")
            Case UnitaPressione.KiloPascal
                ft.TestoSemplice("kPa")
            Case UnitaPressione.Pascal
                ft.TestoSemplice("Pa")
            Case UnitaPressione.Bar
                ft.TestoSemplice("bar")
            Case UnitaPressione.Atmosfera
                ft.TestoSemplice("atm")
            Case UnitaPressione.PoundForceAlInch2
                ft.TestoSemplice("psi")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloInversoPressione(ByVal um As UnitaPressione) As String
        Dim tm As New FormattaTestoStringa
        SimboloInversoPressione(um, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloInversoPressione(ByVal um As UnitaPressione, ByVal ft As IFormattaTestoMisura)
        ' Inverse of a composite pressure is area over force, e.g. DecaNewtonAlCentimetro2 gives
        ' "cm", superscript 2, division sign, "daN".
        Select Case um
            Case UnitaPressione.TonnellataForzaAlMetro2, _
                 UnitaPressione.KiloGrammoForzaAlCentimetro2, _
                 UnitaPressione.KiloGrammoForzaAlMetro2, _
                 UnitaPressione.KiloNewtonAlMetro2, _
                 UnitaPressione.DecaNewtonAlMillimetro2, _
                 UnitaPressione.DecaNewtonAlCentimetro2, _
                 UnitaPressione.DecaNewtonAlMetro2, _
                 UnitaPressione.NewtonAlMillimetro2, _
                 UnitaPressione.PoundForceAlFoot2
                SimboloBaseLunghezza(um, ft)
                ft.TestoApice("2")
                ft.SimboloDivisione()
                SimboloBaseForza(um, ft)
            Case UnitaPressione.GigaPascal, _
                 UnitaPressione.MegaPascal, _
                 UnitaPressione.KiloPascal, _
                 UnitaPressione.Pascal, _
                 UnitaPressione.Bar, _
                 UnitaPressione.Atmosfera, _
                 UnitaPressione.PoundForceAlInch2
                ' Named units are not turned into a fraction; the symbol gets a "-1" superscript
                ' instead, e.g. "kPa" superscript -1.
                SimboloBasePressione(um, ft)
                ft.TestoApice("-1")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloPotenzaPressione(ByVal um As UnitaPressione, ByVal esp As Double) As String
        Dim tm As New FormattaTestoStringa
        SimboloPotenzaPressione(um, esp, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloPotenzaPressione(ByVal um As UnitaPressione, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        ' Power of a pressure: force carries esp and the area's length carries twice esp, since
        ' the area is a length squared.
        Select Case um
            Case UnitaPressione.TonnellataForzaAlMetro2, _
                 UnitaPressione.KiloGrammoForzaAlCentimetro2, _
                 UnitaPressione.KiloGrammoForzaAlMetro2, _
                 UnitaPressione.KiloNewtonAlMetro2, _
                 UnitaPressione.DecaNewtonAlMillimetro2, _
                 UnitaPressione.DecaNewtonAlCentimetro2, _
                 UnitaPressione.DecaNewtonAlMetro2, _
                 UnitaPressione.NewtonAlMillimetro2, _
                 UnitaPressione.PoundForceAlFoot2
                ' For a negative exponent the fraction is flipped so both superscripts are
                ' positive; KiloNewtonAlMetro2 with esp = -1.5 gives "m" superscript 3, division
                ' sign, "kN" superscript 1.5.
                If esp < 0 Then
                    SimboloBaseLunghezza(um, ft)
                    ft.TestoApice((-2 * esp).ToString)
                    ft.SimboloDivisione()
                    SimboloBaseForza(um, ft)
                    ft.TestoApice((-esp).ToString)
                Else
                    ' Zero or positive esp keeps force on top; with esp = 2 this gives "kN"
                    ' superscript 2 over "m" superscript 4.
                    SimboloBaseForza(um, ft)
                    ft.TestoApice(esp.ToString)
                    ft.SimboloDivisione()
                    SimboloBaseLunghezza(um, ft)
                    ft.TestoApice((2 * esp).ToString)
                End If
            Case UnitaPressione.GigaPascal, _
                 UnitaPressione.MegaPascal, _
                 UnitaPressione.KiloPascal, _
                 UnitaPressione.Pascal, _
                 UnitaPressione.Bar, _
                 UnitaPressione.Atmosfera, _
                 UnitaPressione.PoundForceAlInch2
                SimboloBasePressione(um, ft)
                ' Named units carry the exponent directly, sign included, so MegaPascal with esp =
                ' -2 prints "MPa" superscript -2.
                ft.TestoApice(esp.ToString)
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloPesoDiVolume(ByVal um As UnitaPesoDiVolume) As String
        Dim tm As New FormattaTestoStringa
        SimboloPesoDiVolume(um, tm)
        Return tm.Testo
    End Function
    ''' <summary>
    ''' Every weight-per-volume unit is composite, so there is no branch here: force over length
    ''' cubed, e.g. KiloNewtonAlMetro3 gives "kN", division sign, "m", superscript 3.
    ''' </summary>
    Public Sub SimboloPesoDiVolume(ByVal um As UnitaPesoDiVolume, ByVal ft As IFormattaTestoMisura)
        SimboloBaseForza(um, ft)
        ft.SimboloDivisione()
        SimboloBaseLunghezza(um, ft)
        ft.TestoApice("3")
    End Sub
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaPesoDiVolume, ByVal ft As IFormattaTestoMisura)
        ' Length base of each weight-per-volume unit; the cubic exponent is added by the callers,
        ' not here.
        Select Case um
            Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                ft.TestoSemplice("m")
            Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                ft.TestoSemplice("m")
            Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                ft.TestoSemplice("cm")
            Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                ft.TestoSemplice("m")
            Case UnitaPesoDiVolume.NewtonAlMetro3
                ft.TestoSemplice("m")
            Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                ft.TestoSemplice("m")
            Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                ft.TestoSemplice("cm")
            Case UnitaPesoDiVolume.PoundForceAlInch3
                ft.TestoSemplice("in")
            Case UnitaPesoDiVolume.PoundForceAlFoot3
                ft.TestoSemplice("ft")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Private Sub SimboloBaseForza(ByVal um As UnitaPesoDiVolume, ByVal ft As IFormattaTestoMisura)
        ' Force base of each weight-per-volume unit; kilogram-force, ton-force and pound-force add
        ' the subscript "f" immediately after their text.
        Select Case um
            Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                ft.TestoSemplice("t")
                ft.TestoPedice("f")
            Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                ft.TestoSemplice("kg")
                ft.TestoPedice("f")
            Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                ft.TestoSemplice("kg")
                ft.TestoPedice("f")
            Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                ft.TestoSemplice("kN")
            Case UnitaPesoDiVolume.NewtonAlMetro3
                ft.TestoSemplice("N")
            Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                ft.TestoSemplice("daN")
            Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                ft.TestoSemplice("daN")
            Case UnitaPesoDiVolume.PoundForceAlInch3
                ft.TestoSemplice("lb")
                ft.TestoPedice("f")
            Case UnitaPesoDiVolume.PoundForceAlFoot3
                ft.TestoSemplice("lb")
                ft.TestoPedice("f")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloInversoPesoDiVolume(ByVal um As UnitaPesoDiVolume) As String
        Dim tm As New FormattaTestoStringa
        SimboloInversoPesoDiVolume(um, tm)
        Return tm.Testo
    End Function
    ''' <summary>
    ''' Inverse writes the volume first with its cube and then the force, e.g. PoundForceAlFoot3
    ''' gives "ft" superscript 3, division sign, "lb" subscript f.
    ''' </summary>
    Public Sub SimboloInversoPesoDiVolume(ByVal um As UnitaPesoDiVolume, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ft.TestoApice("3")
        ft.SimboloDivisione()
        SimboloBaseForza(um, ft)
    End Sub

    Public Function SimboloPotenzaPesoDiVolume(ByVal um As UnitaPesoDiVolume, ByVal esp As Double) As String
        Dim tm As New FormattaTestoStringa
        SimboloPotenzaPesoDiVolume(um, esp, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloPotenzaPesoDiVolume(ByVal um As UnitaPesoDiVolume, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        ' The length exponent is three times esp because volume is a length cubed;
        ' KiloGrammoForzaAlMetro3 with esp = -2 gives "m" superscript 6, division sign, "kg"
        ' subscript f, superscript 2.
        If esp < 0 Then
            SimboloBaseLunghezza(um, ft)
            ft.TestoApice((-3 * esp).ToString)
            ft.SimboloDivisione()
            SimboloBaseForza(um, ft)
            ft.TestoApice((-esp).ToString)
        Else
            ' With esp = 1 this prints force superscript 1 over length superscript 3; the unit
            ' exponent is written even when it is 1.
            SimboloBaseForza(um, ft)
            ft.TestoApice(esp.ToString)
            ft.SimboloDivisione()
            SimboloBaseLunghezza(um, ft)
            ft.TestoApice((3 * esp).ToString)
        End If
    End Sub

    'Tempo
    Private Sub SimboloBaseTempo(ByVal um As UnitaTempo, ByVal ft As IFormattaTestoMisura)
        ' One letter per time unit; values outside the listed ones give "Errore".
        Select Case um
            Case UnitaTempo.Secondo
                ft.TestoSemplice("s")
            Case UnitaTempo.Minuto
                ft.TestoSemplice("m")
            Case UnitaTempo.Ora
                ft.TestoSemplice("h")
            Case UnitaTempo.Giorno
                ft.TestoSemplice("d")
            Case UnitaTempo.Settimana
                ft.TestoSemplice("w")
            Case UnitaTempo.Anno
                ft.TestoSemplice("y")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloTempo(ByVal um As UnitaTempo) As String
        Dim tm As New FormattaTestoStringa
        SimboloTempo(um, tm)
        Return tm.Testo
    End Function
    ''' <summary>
    ''' A time unit is its own base symbol, so the plain form adds nothing around it.
    ''' </summary>
    Public Sub SimboloTempo(ByVal um As UnitaTempo, ByVal ft As IFormattaTestoMisura)
        SimboloBaseTempo(um, ft)
    End Sub

    Public Function SimboloInversoTempo(ByVal um As UnitaTempo) As String
        Dim tm As New FormattaTestoStringa
        SimboloInversoTempo(um, tm)
        Return tm.Testo
    End Function
    ''' <summary>
    ''' The inverse of a time is written as a "-1" superscript on the symbol, unlike velocity, whose
    ''' inverse is written as a flipped fraction.
    ''' </summary>
    Public Sub SimboloInversoTempo(ByVal um As UnitaTempo, ByVal ft As IFormattaTestoMisura)
        SimboloBaseTempo(um, ft)
        ft.TestoApice("-1")
    End Sub

    Public Function SimboloPotenzaTempo(ByVal um As UnitaTempo, ByVal esp As Double) As String
        Dim tm As New FormattaTestoStringa
        SimboloPotenzaTempo(um, esp, tm)
        Return tm.Testo
    End Function
    ''' <summary>
    ''' The exponent is printed as given, sign included, since there is no fraction to flip.
    ''' </summary>
    Public Sub SimboloPotenzaTempo(ByVal um As UnitaTempo, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        SimboloBaseTempo(um, ft)
        ft.TestoApice(esp.ToString)
    End Sub

    'Velocita
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaVelocita, ByVal ft As IFormattaTestoMisura)
        ' Length part of each velocity unit; only KilometroAllOra uses kilometres.
        Select Case um
            Case UnitaVelocita.KilometroAllOra
                ft.TestoSemplice("km")
            Case UnitaVelocita.MetroAlSecondo
                ft.TestoSemplice("m")
            Case UnitaVelocita.CentimetroAlSecondo
                ft.TestoSemplice("cm")
            Case UnitaVelocita.InchAlSecondo
                ft.TestoSemplice("in")
            Case UnitaVelocita.FootAlSecondo
                ft.TestoSemplice("ft")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Private Sub SimboloBaseTempo(ByVal um As UnitaVelocita, ByVal ft As IFormattaTestoMisura)
        ' Time part of each velocity unit; only KilometroAllOra uses hours, the others seconds.
        Select Case um
            Case UnitaVelocita.KilometroAllOra
                ft.TestoSemplice("h")
            Case UnitaVelocita.MetroAlSecondo
                ft.TestoSemplice("s")
            Case UnitaVelocita.CentimetroAlSecondo
                ft.TestoSemplice("s")
            Case UnitaVelocita.InchAlSecondo
                ft.TestoSemplice("s")
            Case UnitaVelocita.FootAlSecondo
                ft.TestoSemplice("s")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Private Sub SimboloBaseTempo(ByVal um As UnitaVelocitaAngolare, ByVal ft As IFormattaTestoMisura)
        ' Time part for angular velocity units; both listed units give "s".
        Select Case um
            Case UnitaVelocitaAngolare.GradoAlSecondo
                ft.TestoSemplice("s")
            Case UnitaVelocitaAngolare.RadianteAlSecondo
                ft.TestoSemplice("s")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloVelocita(ByVal um As UnitaVelocita) As String
        Dim tm As New FormattaTestoStringa
        SimboloVelocita(um, tm)
        Return tm.Testo
    End Function
    ''' <summary>
    ''' Velocity is length over time, e.g. KilometroAllOra gives "km", division sign, "h".
    ''' </summary>
    Public Sub SimboloVelocita(ByVal um As UnitaVelocita, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ft.SimboloDivisione()
        SimboloBaseTempo(um, ft)
    End Sub

    Public Function SimboloInversoVelocita(ByVal um As UnitaVelocita) As String
        Dim tm As New FormattaTestoStringa
        SimboloInversoVelocita(um, tm)
        Return tm.Testo
    End Function
    ''' <summary>
    ''' Inverse swaps the fraction instead of adding a superscript, e.g. MetroAlSecondo gives "s",
    ''' division sign, "m".
    ''' </summary>
    Public Sub SimboloInversoVelocita(ByVal um As UnitaVelocita, ByVal ft As IFormattaTestoMisura)
        SimboloBaseTempo(um, ft)
        ft.SimboloDivisione()
        SimboloBaseLunghezza(um, ft)
    End Sub

    Public Function SimboloPotenzaVelocita(ByVal um As UnitaVelocita, ByVal esp As Double) As String
        Dim tm As New FormattaTestoStringa
        SimboloPotenzaVelocita(um, esp, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloPotenzaVelocita(ByVal um As UnitaVelocita, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        ' Length and time both have dimension 1, so they share the exponent magnitude;
        ' KilometroAllOra with esp = -1 gives "h" superscript 1 over "km" superscript 1.
        If esp < 0 Then
            SimboloBaseTempo(um, ft)
            ft.TestoApice((-esp).ToString)
            ft.SimboloDivisione()
            SimboloBaseLunghezza(um, ft)
            ft.TestoApice((-esp).ToString)
        Else
            SimboloBaseLunghezza(um, ft)
            ft.TestoApice(esp.ToString)
            ft.SimboloDivisione()
            SimboloBaseTempo(um, ft)
            ft.TestoApice(esp.ToString)
        End If
    End Sub

    'Accelerazione
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaAccelerazione, ByVal ft As IFormattaTestoMisura)
        ' Gn and GnDecimi write empty text because the public acceleration methods print them as
        ' whole symbols before reaching this helper.
        Select Case um
            Case UnitaAccelerazione.MetroAlSecondo2
                ft.TestoSemplice("m")
            Case UnitaAccelerazione.CentimetroAlSecondo2
                ft.TestoSemplice("cm")
            Case UnitaAccelerazione.InchAlSecondo2
                ft.TestoSemplice("in")
            Case UnitaAccelerazione.FootAlSecondo2
                ft.TestoSemplice("ft")
            Case UnitaAccelerazione.Gn
                ft.TestoSemplice("")
            Case UnitaAccelerazione.GnDecimi
                ft.TestoSemplice("")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Private Sub SimboloBaseTempo(ByVal um As UnitaAccelerazione, ByVal ft As IFormattaTestoMisura)
        ' Time base of each acceleration unit; the square is added by the callers, and Gn and
        ' GnDecimi are again empty.
        Select Case um
            Case UnitaAccelerazione.MetroAlSecondo2
                ft.TestoSemplice("s")
            Case UnitaAccelerazione.CentimetroAlSecondo2
                ft.TestoSemplice("s")
            Case UnitaAccelerazione.InchAlSecondo2
                ft.TestoSemplice("s")
            Case UnitaAccelerazione.FootAlSecondo2
                ft.TestoSemplice("s")
            Case UnitaAccelerazione.Gn
                ft.TestoSemplice("")
            Case UnitaAccelerazione.GnDecimi
                ft.TestoSemplice("")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloAccelerazione(ByVal um As UnitaAccelerazione) As String
        Dim tm As New FormattaTestoStringa
        SimboloAccelerazione(um, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloAccelerazione(ByVal um As UnitaAccelerazione, ByVal ft As IFormattaTestoMisura)
        ' Gravity-based units are literal symbols; the others are length over time squared, e.g.
        ' CentimetroAlSecondo2 gives "cm", division sign, "s", superscript 2.
        Select Case um
            Case UnitaAccelerazione.Gn
                ft.TestoSemplice("g")
            Case UnitaAccelerazione.GnDecimi
                ft.TestoSemplice("g/10")
            Case Else
                SimboloBaseLunghezza(um, ft)
                ft.SimboloDivisione()
                SimboloBaseTempo(um, ft)
                ft.TestoApice("2")
        End Select
    End Sub

    Public Function SimboloInversoAccelerazione(ByVal um As UnitaAccelerazione) As String
        Dim tm As New FormattaTestoStringa
        SimboloInversoAccelerazione(um, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloInversoAccelerazione(ByVal um As UnitaAccelerazione, ByVal ft As IFormattaTestoMisura)
        ' Inverses are literal for gravity units ("1/g", "10/g") and a flipped fraction with the
        ' square on time for the others, e.g. "s" superscript 2 over "m".
        Select Case um
            Case UnitaAccelerazione.Gn
                ft.TestoSemplice("1/g")
            Case UnitaAccelerazione.GnDecimi
                ft.TestoSemplice("10/g")
            Case Else
                SimboloBaseTempo(um, ft)
                ft.TestoApice("2")
                ft.SimboloDivisione()
                SimboloBaseLunghezza(um, ft)
        End Select
    End Sub

    Public Function SimboloPotenzaAccelerazione(ByVal um As UnitaAccelerazione, ByVal esp As Double) As String
        Dim tm As New FormattaTestoStringa
        SimboloPotenzaAccelerazione(um, esp, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloPotenzaAccelerazione(ByVal um As UnitaAccelerazione, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        ' Gravity symbols are wrapped in parentheses so the superscript applies to the whole text;
        ' Gn with esp = -2 prints "(1/g)" superscript 2.
        Select Case um
            Case UnitaAccelerazione.Gn
                If esp < 0 Then
                    ft.TestoSemplice("(1/g)")
                    ft.TestoApice((-esp).ToString)
                Else
                    ft.TestoSemplice("(g)")
                    ft.TestoApice(esp.ToString)
                End If
            Case UnitaAccelerazione.GnDecimi
                If esp < 0 Then
                    ft.TestoSemplice("(10/g)")
                    ft.TestoApice((-esp).ToString)
                Else
                    ft.TestoSemplice("(g/10)")
                    ft.TestoApice(esp.ToString)
                End If
            Case Else
                ' Time carries twice esp because acceleration has time squared; MetroAlSecondo2
                ' with esp = -0.5 gives "s" superscript 1, division sign, "m" superscript 0.5.
                If esp < 0 Then
                    SimboloBaseTempo(um, ft)
                    ft.TestoApice((-2 * esp).ToString)
                    ft.SimboloDivisione()
                    SimboloBaseLunghezza(um, ft)
                    ft.TestoApice((-esp).ToString)
                Else
                    ' Zero or positive esp keeps length on top; FootAlSecondo2 with esp = 3 gives
                    ' "ft" superscript 3 over "s" superscript 6.
                    SimboloBaseLunghezza(um, ft)
                    ft.TestoApice(esp.ToString)
                    ft.SimboloDivisione()
                    SimboloBaseTempo(um, ft)
                    ft.TestoApice((2 * esp).ToString)
                End If
        End Select
    End Sub

    'Energia
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaEnergia, ByVal ft As IFormattaTestoMisura)
        ' Length part of energy as force times length; units with their own name give empty text.
        Select Case um
            Case UnitaEnergia.Joule
                ft.TestoSemplice("m")
            Case UnitaEnergia.KiloJoule
                ft.TestoSemplice("m")
            Case UnitaEnergia.MegaJoule
                ft.TestoSemplice("m")
            Case UnitaEnergia.Caloria
                ft.TestoSemplice("")
            Case UnitaEnergia.KiloCaloria
                ft.TestoSemplice("")
            Case UnitaEnergia.KiloWattora
                ft.TestoSemplice("")
            Case UnitaEnergia.BTU
                ft.TestoSemplice("")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Private Sub SimboloBaseForza(ByVal um As UnitaEnergia, ByVal ft As IFormattaTestoMisura)
        ' Force part of energy: N, kN and MN pair with the metre for joule, kilojoule and
        ' megajoule.
        Select Case um
            Case UnitaEnergia.Joule
                ft.TestoSemplice("N")
            Case UnitaEnergia.KiloJoule
                ft.TestoSemplice("kN")
            Case UnitaEnergia.MegaJoule
                ft.TestoSemplice("MN")
            Case UnitaEnergia.Caloria
                ft.TestoSemplice("")
            Case UnitaEnergia.KiloCaloria
                ft.TestoSemplice("")
            Case UnitaEnergia.KiloWattora
                ft.TestoSemplice("")
            Case UnitaEnergia.BTU
                ft.TestoSemplice("")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloEnergia(ByVal um As UnitaEnergia) As String
        Dim tm As New FormattaTestoStringa
        SimboloEnergia(um, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloEnergia(ByVal um As UnitaEnergia, ByVal ft As IFormattaTestoMisura)
        ' Every listed energy unit has a named symbol written whole, so the composite branch runs
        ' only for other values.
        Select Case um
            Case UnitaEnergia.Joule
                ft.TestoSemplice("J")
            Case UnitaEnergia.KiloJoule
                ft.TestoSemplice("kJ")
            Case UnitaEnergia.MegaJoule
                ft.TestoSemplice("MJ")
            Case UnitaEnergia.Caloria
                ft.TestoSemplice("cal")
            Case UnitaEnergia.KiloCaloria
                ft.TestoSemplice("kcal")
            Case UnitaEnergia.KiloWattora
                ft.TestoSemplice("kWh")
            Case UnitaEnergia.BTU
                ft.TestoSemplice("BTU")
            Case Else
                ' A value not listed above reaches this branch, and both helpers then write their
                ' own "Errore" fallback, so the result is that text on either side of the
                ' multiplication sign.
                SimboloBaseForza(um, ft)
                ft.SimboloMoltiplicazione()
                SimboloBaseLunghezza(um, ft)
        End Select
    End Sub

    Public Function SimboloInversoEnergia(ByVal um As UnitaEnergia) As String
        Dim tm As New FormattaTestoStringa
        SimboloInversoEnergia(um, tm)
        Return tm.Testo
    End Function
    Public Sub SimboloInversoEnergia(ByVal um As UnitaEnergia, ByVal ft As IFormattaTestoMisura)
        ' The "1/" prefix is written as part of one plain-text piece, so these branches send no
        ' division sign to the formatter.
        Select Case um
            Case UnitaEnergia.Joule
                ft.TestoSemplice("1/J")
            Case UnitaEnergia.KiloJoule
                ft.TestoSemplice("1/kJ")
            Case UnitaEnergia.MegaJoule
                ft.TestoSemplice("1/MJ")
            Case UnitaEnergia.Caloria
                ft.TestoSemplice("1/cal")
            Case UnitaEnergia.KiloCaloria
                ft.TestoSemplice("1/kcal")
            Case UnitaEnergia.KiloWattora
                ft.TestoSemplice("1/kWh")
            Case UnitaEnergia.BTU
                ft.TestoSemplice("1/BTU")
            Case Else
                ' For other values the reciprocal of the force-times-length product is written in
                ' parentheses so the division applies to the whole product.
                ft.TestoSemplice("1")
                ft.SimboloDivisione()
                ft.TestoSemplice("(")
                SimboloBaseForza(um, ft)
                ft.SimboloMoltiplicazione()
                SimboloBaseLunghezza(um, ft)
                ft.TestoSemplice(")")
        End Select
    End Sub

    ''' <summary>
    ''' Delegates to the Sub overload that takes esp and a formatter, then returns the collected
    ''' text, like the other power functions.
    ''' </summary>
    Public Function SimboloPotenzaEnergia(ByVal um As UnitaEnergia, ByVal esp As Double) As String
        Dim tm As New FormattaTestoStringa
        SimboloPotenzaEnergia(um, esp, tm)
        Return tm.Testo
    End Function

#End Region

End Module
