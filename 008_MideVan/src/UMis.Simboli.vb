' Converts measurements between energy units and between angular-velocity units, and writes the
' printed symbols of plane-angle, length, area, volume, mass, force, torque and linear-load units.
' Each conversion looks up a multiplier in a nested Select table and multiplies the value by it;
' the inverse variants swap the two units, and the power variants raise the multiplier to an
' exponent first. Each symbol family has a private base routine that appends the bare unit text to
' an IFormattaTestoMisura. Public routines add superscripts, or join a force part and a length
' part with a multiplication or division sign. Most public symbol routines come in pairs: one
' writes into a caller's formatter, and one creates a FormattaTestoStringa, runs the first and
' returns its Testo.
Partial Public Module UMis

    ''' <summary>
    ''' Returns the number that turns a value expressed in da into the same value in a, using an
    ''' outer Select on the source unit and an inner one on the target. Every entry is the
    ''' reciprocal of its mirror entry, for example Joule to KiloWattora is 1/3600000 and
    ''' KiloWattora to Joule is 3600000, so reversing the arguments inverts the factor. Identical
    ''' units give exactly 1. An unknown value in either argument throws ErrDatoInadattoException,
    ''' so no caller ever gets an unassigned zero factor back.
    ''' </summary>
    Public Function FattoreConversioneEnergia(ByVal da As UnitaEnergia, ByVal a As UnitaEnergia) As Double
        Dim fattore As Double
        Select Case da
            Case UnitaEnergia.Joule
                Select Case a
                    Case UnitaEnergia.Joule
                        fattore = 1
                    Case UnitaEnergia.KiloJoule
                        fattore = 1 / 1000
                    Case UnitaEnergia.MegaJoule
                        fattore = 1 / 1000000
                    Case UnitaEnergia.Caloria
                        ' The table counts one calorie as 4.184 joules, so joules are divided by
                        ' it: 418.4 J times 1/4.184 gives 100 cal.
                        fattore = 1 / 4.184
                    Case UnitaEnergia.KiloCaloria
                        fattore = 1 / 4184
                    Case UnitaEnergia.KiloWattora
                        fattore = 1 / 3600000
                    Case UnitaEnergia.BTU
                        fattore = 1 / 1055.056
                    Case Else
                        ' Reached when the source unit is known but the target is not; throwing
                        ' here keeps the default 0 of fattore from being returned.
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaEnergia.KiloJoule
                Select Case a
                    Case UnitaEnergia.Joule
                        fattore = 1000
                    Case UnitaEnergia.KiloJoule
                        fattore = 1
                    Case UnitaEnergia.MegaJoule
                        fattore = 1 / 1000
                    Case UnitaEnergia.Caloria
                        ' One kilojoule is 1000 J, and each joule is 1/4.184 cal, so the two steps
                        ' are folded into one factor: 1 kJ gives about 239 cal.
                        fattore = 1000 / 4.184
                    Case UnitaEnergia.KiloCaloria
                        fattore = 1 / 4.184
                    Case UnitaEnergia.KiloWattora
                        fattore = 1 / 3600
                    Case UnitaEnergia.BTU
                        fattore = 1 / 1.055056
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaEnergia.MegaJoule
                Select Case a
                    Case UnitaEnergia.Joule
                        fattore = 1000000
                    Case UnitaEnergia.KiloJoule
                        fattore = 1000
                    Case UnitaEnergia.MegaJoule
                        fattore = 1
                    Case UnitaEnergia.Caloria
                        fattore = 1000000 / 4.184
                    Case UnitaEnergia.KiloCaloria
                        fattore = 1000 / 4.184
                    Case UnitaEnergia.KiloWattora
                        fattore = 1 / 3.6
                    Case UnitaEnergia.BTU
                        ' Written as the reciprocal of the BTU-to-MegaJoule entry, so 1 MJ gives
                        ' about 947.8 BTU.
                        fattore = 1 / 0.001055056
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaEnergia.Caloria
                Select Case a
                    Case UnitaEnergia.Joule
                        fattore = 4.184
                    Case UnitaEnergia.KiloJoule
                        fattore = 4.184 / 1000
                    Case UnitaEnergia.MegaJoule
                        fattore = 4.184 / 1000000
                    Case UnitaEnergia.Caloria
                        fattore = 1
                    Case UnitaEnergia.KiloCaloria
                        fattore = 1 / 1000
                    Case UnitaEnergia.KiloWattora
                        fattore = 4.184 / 3600000
                    Case UnitaEnergia.BTU
                        ' Calorie-to-BTU goes straight through 252 calories per BTU rather than
                        ' through joules: 504 cal times 1/252 gives 2 BTU.
                        fattore = 1 / 252
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaEnergia.KiloCaloria
                Select Case a
                    Case UnitaEnergia.Joule
                        fattore = 4184
                    Case UnitaEnergia.KiloJoule
                        fattore = 4.184
                    Case UnitaEnergia.MegaJoule
                        fattore = 4.184 / 1000
                    Case UnitaEnergia.Caloria
                        fattore = 1000
                    Case UnitaEnergia.KiloCaloria
                        fattore = 1
                    Case UnitaEnergia.KiloWattora
                        fattore = 4.184 / 3600
                    Case UnitaEnergia.BTU
                        ' Kilocalories are first taken to calories (times 1000) and then to BTU
                        ' (divided by 252): 0.252 kcal gives 1 BTU.
                        fattore = 1000 / 252
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaEnergia.KiloWattora
                Select Case a
                    Case UnitaEnergia.Joule
                        fattore = 3600000
                    Case UnitaEnergia.KiloJoule
                        fattore = 3600
                    Case UnitaEnergia.MegaJoule
                        fattore = 3.6
                    Case UnitaEnergia.Caloria
                        fattore = 3600000 / 4.184
                    Case UnitaEnergia.KiloCaloria
                        fattore = 3600 / 4.184
                    Case UnitaEnergia.KiloWattora
                        fattore = 1
                    Case UnitaEnergia.BTU
                        ' Chains kWh to joules and joules to BTU in one quotient: 1 kWh gives
                        ' about 3412 BTU.
                        fattore = 3600000 / 1055.056
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaEnergia.BTU
                Select Case a
                    Case UnitaEnergia.Joule
                        fattore = 1055.056
                    Case UnitaEnergia.KiloJoule
                        fattore = 1.055056
                    Case UnitaEnergia.MegaJoule
                        fattore = 0.001055056
                    Case UnitaEnergia.Caloria
                        fattore = 252
                    Case UnitaEnergia.KiloCaloria
                        fattore = 0.252
                    Case UnitaEnergia.KiloWattora
                        ' Mirror of the KiloWattora-to-BTU entry, so converting there and back
                        ' returns the start value apart from floating-point rounding.
                        fattore = 1055.056 / 3600000
                    Case UnitaEnergia.BTU
                        fattore = 1
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' An unknown source unit fails before any target is examined.
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
        ' Only reached after an inner Case has assigned fattore, since every other path has
        ' already thrown.
        Return fattore
    End Function
    ''' <summary>
    ''' Scales the value by the da-to-a factor: 2.5 kJ to Joule uses 1000 and gives 2500.
    ''' </summary>
    Public Function ConvertiEnergia(ByVal misura As Double, _
                                       ByVal da As UnitaEnergia, _
                                       ByVal a As UnitaEnergia) As Double
        Dim fattore As Double = FattoreConversioneEnergia(da, a)
        Return fattore * misura
    End Function
    ''' <summary>
    ''' Uses the factor from a to da, which suits quantities expressed per unit of energy. A value
    ''' of 3 per joule, converted from Joule to KiloJoule, uses the KiloJoule-to-Joule factor 1000
    ''' and gives 3000 per kilojoule.
    ''' </summary>
    Public Function ConvertiInversoEnergia(ByVal misura As Double, _
                                       ByVal da As UnitaEnergia, _
                                       ByVal a As UnitaEnergia) As Double
        Dim fattore As Double = FattoreConversioneEnergia(a, da)
        Return fattore * misura
    End Function
    ''' <summary>
    ''' For a quantity carrying the energy unit to the power esp. The exponent applies to the factor
    ''' only, because ^ binds tighter than *. With esp 2, kJ to J gives 1000^2 = 1e6 times the
    ''' value, and esp -1 gives the same result as ConvertiInversoEnergia.
    ''' </summary>
    Public Function ConvertiPotenzaEnergia(ByVal misura As Double, _
                                           ByVal esp As Double, _
                                       ByVal da As UnitaEnergia, _
                                       ByVal a As UnitaEnergia) As Double
        Dim fattore As Double = FattoreConversioneEnergia(da, a)
        Return fattore ^ esp * misura
    End Function
    ''' <summary>
    ''' Same contract as FattoreConversioneEnergia, but each case returns at once and there is no
    ''' local variable. Degrees per second to radians per second is pi/180, so 180 deg/s gives pi
    ''' rad/s, and the reverse entry is its reciprocal.
    ''' </summary>
    Public Function FattoreConversioneVelocitaAngolare(ByVal da As UnitaVelocitaAngolare, ByVal a As UnitaVelocitaAngolare) As Double
        Select Case da
            Case UnitaVelocitaAngolare.GradoAlSecondo
                Select Case a
                    Case UnitaVelocitaAngolare.GradoAlSecondo
                        Return 1
                    Case UnitaVelocitaAngolare.RadianteAlSecondo
                        Return Math.PI / 180
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaVelocitaAngolare.RadianteAlSecondo
                Select Case a
                    Case UnitaVelocitaAngolare.GradoAlSecondo
                        Return 180 / Math.PI
                    Case UnitaVelocitaAngolare.RadianteAlSecondo
                        Return 1
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case Else
                ' An unknown source unit throws, like the energy table, instead of returning a
                ' factor.
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
    End Function
    ''' <summary>
    ''' Multiplies the value by the da-to-a factor: 90 deg/s gives pi/2 rad/s.
    ''' </summary>
    Public Function ConvertiVelocitaAngolare(ByVal misura As Double, _
                                       ByVal da As UnitaVelocitaAngolare, _
                                       ByVal a As UnitaVelocitaAngolare) As Double
        Dim fattore As Double = FattoreConversioneVelocitaAngolare(da, a)
        Return fattore * misura
    End Function
    ''' <summary>
    ''' Swaps the units so that rates per angular-velocity unit convert: 1 per rad/s, taken from
    ''' RadianteAlSecondo to GradoAlSecondo, uses pi/180 and gives about 0.01745 per deg/s.
    ''' </summary>
    Public Function ConvertiInversoVelocitaAngolare(ByVal misura As Double, _
                                                    ByVal da As UnitaVelocitaAngolare, _
                                                    ByVal a As UnitaVelocitaAngolare) As Double
        Dim fattore As Double = FattoreConversioneVelocitaAngolare(a, da)
        Return fattore * misura
    End Function
    ''' <summary>
    ''' Raises the factor to esp before scaling the value, so esp 2 from rad/s to deg/s multiplies
    ''' by (180/pi)^2.
    ''' </summary>
    Public Function ConvertiPotenzaVelocitaAngolare(ByVal misura As Double, _
                                       ByVal esp As Double, _
                                   ByVal da As UnitaVelocitaAngolare, _
                                   ByVal a As UnitaVelocitaAngolare) As Double
        Dim fattore As Double = FattoreConversioneVelocitaAngolare(da, a)
        Return fattore ^ esp * misura
    End Function

    ''' <summary>
    ''' Writes only the bare unit text. An unknown value appends the word "Errore" instead of
    ''' throwing, so a symbol request always produces some text.
    ''' </summary>
    Private Sub SimboloBaseAngoloPiano(ByVal um As UnitaAngoloPiano, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaAngoloPiano.Grado
                ft.TestoSemplice("°")
            Case UnitaAngoloPiano.Radiante
                ft.TestoSemplice("rad")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    ''' <summary>
    ''' Overload for angular-velocity units. It writes the same bare text as the plane-angle units,
    ''' "°" or "rad".
    ''' </summary>
    Private Sub SimboloBaseAngoloPiano(ByVal um As UnitaVelocitaAngolare, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaVelocitaAngolare.GradoAlSecondo
                ft.TestoSemplice("°")
            Case UnitaVelocitaAngolare.RadianteAlSecondo
                ft.TestoSemplice("rad")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    ''' <summary>
    ''' Convenience form: it collects the output of the formatter overload in a fresh
    ''' FormattaTestoStringa and returns the resulting text. All the String-returning symbol
    ''' functions below follow this pattern.
    ''' </summary>
    Public Function SimboloAngoloPiano(ByVal um As UnitaAngoloPiano) As String
        Dim f As New FormattaTestoStringa
        SimboloAngoloPiano(um, f)
        Return f.Testo
    End Function
    Public Sub SimboloAngoloPiano(ByVal um As UnitaAngoloPiano, ByVal ft As IFormattaTestoMisura)
        SimboloBaseAngoloPiano(um, ft)
    End Sub

    Public Function SimboloInversoAngoloPiano(ByVal um As UnitaAngoloPiano) As String
        Dim f As New FormattaTestoStringa
        SimboloInversoAngoloPiano(um, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' The base text comes first and the "-1" superscript second, because each formatter call
    ''' appends after the previous one: Radiante prints rad with a -1 superscript.
    ''' </summary>
    Public Sub SimboloInversoAngoloPiano(ByVal um As UnitaAngoloPiano, ByVal ft As IFormattaTestoMisura)
        SimboloBaseAngoloPiano(um, ft)
        ft.TestoApice("-1")
    End Sub

    Public Function SimboloPotenzaAngoloPiano(ByVal um As UnitaAngoloPiano, ByVal esp As Double) As String
        Dim f As New FormattaTestoStringa
        SimboloPotenzaAngoloPiano(um, esp, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' The exponent is printed with Double.ToString under the current culture, so a fractional
    ''' exponent follows that culture's decimal separator.
    ''' </summary>
    Public Sub SimboloPotenzaAngoloPiano(ByVal um As UnitaAngoloPiano, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        SimboloBaseAngoloPiano(um, ft)
        ft.TestoApice(esp.ToString)
    End Sub
    ''' <summary>
    ''' The length base routine is overloaded for area, volume, torque and linear-load units. Each
    ''' overload prints only the length part, and callers add any exponent or other part.
    ''' </summary>
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaLunghezza, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaLunghezza.Metro
                ft.TestoSemplice("m")
            Case UnitaLunghezza.Centimetro
                ft.TestoSemplice("cm")
            Case UnitaLunghezza.Millimetro
                ft.TestoSemplice("mm")
            Case UnitaLunghezza.Inch
                ft.TestoSemplice("in")
            Case UnitaLunghezza.Foot
                ft.TestoSemplice("ft")
            Case UnitaLunghezza.Yard
                ft.TestoSemplice("yd")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Public Function SimboloLunghezza(ByVal um As UnitaLunghezza) As String
        Dim f As New FormattaTestoStringa
        SimboloLunghezza(um, f)
        Return f.Testo
    End Function
    Public Sub SimboloLunghezza(ByVal um As UnitaLunghezza, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
    End Sub

    Public Function SimboloInversoLunghezza(ByVal um As UnitaLunghezza) As String
        Dim f As New FormattaTestoStringa
        SimboloInversoLunghezza(um, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' Appends a -1 superscript after the bare symbol, so Foot prints ft with a -1 superscript.
    ''' </summary>
    Public Sub SimboloInversoLunghezza(ByVal um As UnitaLunghezza, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ft.TestoApice("-1")
    End Sub

    Public Function SimboloPotenzaLunghezza(ByVal um As UnitaLunghezza, ByVal esp As Double) As String
        Dim f As New FormattaTestoStringa
        SimboloPotenzaLunghezza(um, esp, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' Prints esp as given, so esp 2 on Metro prints m with a 2 superscript.
    ''' </summary>
    Public Sub SimboloPotenzaLunghezza(ByVal um As UnitaLunghezza, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ft.TestoApice(esp.ToString)
    End Sub

    ' Unità derivate
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaSuperficie, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaSuperficie.Metro2
                ft.TestoSemplice("m")
            Case UnitaSuperficie.Centimetro2
                ft.TestoSemplice("cm")
            Case UnitaSuperficie.Millimetro2
                ft.TestoSemplice("mm")
            Case UnitaSuperficie.Inch2
                ft.TestoSemplice("in")
            Case UnitaSuperficie.Foot2
                ft.TestoSemplice("ft")
            Case UnitaSuperficie.Yard2
                ft.TestoSemplice("yd")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloSuperficie(ByVal um As UnitaSuperficie) As String
        Dim f As New FormattaTestoStringa
        SimboloSuperficie(um, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' Appends the fixed superscript 2: Centimetro2 prints cm with a 2 superscript.
    ''' </summary>
    Public Sub SimboloSuperficie(ByVal um As UnitaSuperficie, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ft.TestoApice("2")
    End Sub

    Public Function SimboloInversoSuperficie(ByVal um As UnitaSuperficie) As String
        Dim f As New FormattaTestoStringa
        SimboloInversoSuperficie(um, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' Inverse area prints a -2 superscript rather than -1, because the base text is a length.
    ''' </summary>
    Public Sub SimboloInversoSuperficie(ByVal um As UnitaSuperficie, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ft.TestoApice("-2")
    End Sub

    Public Function SimboloPotenzaSuperficie(ByVal um As UnitaSuperficie, ByVal esp As Double) As String
        Dim f As New FormattaTestoStringa
        SimboloPotenzaSuperficie(um, esp, f)
        Return f.Testo
    End Function
    Public Sub SimboloPotenzaSuperficie(ByVal um As UnitaSuperficie, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ' The printed exponent is twice esp, because the base text is a length: Metro2 with esp 2
        ' prints m with a 4 superscript, and esp 0.5 prints 1.
        ft.TestoApice((2 * esp).ToString)
    End Sub
    ''' <summary>
    ''' Volume units also print only the length letter, and the callers add 3, -3 or 3 times esp.
    ''' </summary>
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaVolume, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaVolume.Metro3
                ft.TestoSemplice("m")
            Case UnitaVolume.Centimetro3
                ft.TestoSemplice("cm")
            Case UnitaVolume.Millimetro3
                ft.TestoSemplice("mm")
            Case UnitaVolume.Inch3
                ft.TestoSemplice("in")
            Case UnitaVolume.Foot3
                ft.TestoSemplice("ft")
            Case UnitaVolume.Yard3
                ft.TestoSemplice("yd")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub

    Public Function SimboloVolume(ByVal um As UnitaVolume) As String
        Dim f As New FormattaTestoStringa
        SimboloVolume(um, f)
        Return f.Testo
    End Function
    Public Sub SimboloVolume(ByVal um As UnitaVolume, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ft.TestoApice("3")
    End Sub

    Public Function SimboloInversoVolume(ByVal um As UnitaVolume) As String
        Dim f As New FormattaTestoStringa
        SimboloInversoVolume(um, f)
        Return f.Testo
    End Function
    Public Sub SimboloInversoVolume(ByVal um As UnitaVolume, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ' Inverse volume is written as the length to the -3, for example in with a -3 superscript.
        ft.TestoApice("-3")
    End Sub

    Public Function SimboloPotenzaVolume(ByVal um As UnitaVolume, ByVal esp As Double) As String
        Dim f As New FormattaTestoStringa
        SimboloPotenzaVolume(um, esp, f)
        Return f.Testo
    End Function
    Public Sub SimboloPotenzaVolume(ByVal um As UnitaVolume, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ' Triples esp for the superscript: Metro3 with esp 2 prints m with a 6 superscript, and
        ' esp -1 matches the inverse form.
        ft.TestoApice((3 * esp).ToString)
    End Sub

    '***************
    ' MECCANICA
    '***************

    Private Sub SimboloBaseMassa(ByVal um As UnitaMassa, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaMassa.Tonnellata
                ft.TestoSemplice("t")
            Case UnitaMassa.KiloGrammo
                ft.TestoSemplice("kg")
            Case UnitaMassa.Grammo
                ft.TestoSemplice("g")
            Case UnitaMassa.Ounce
                ft.TestoSemplice("oz")
            Case UnitaMassa.Pound
                ft.TestoSemplice("lb")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Public Function SimboloMassa(ByVal um As UnitaMassa) As String
        Dim f As New FormattaTestoStringa
        SimboloMassa(um, f)
        Return f.Testo
    End Function
    Public Sub SimboloMassa(ByVal um As UnitaMassa, ByVal ft As IFormattaTestoMisura)
        SimboloBaseMassa(um, ft)
    End Sub

    Public Function SimboloInversoMassa(ByVal um As UnitaMassa) As String
        Dim f As New FormattaTestoStringa
        SimboloInversoMassa(um, f)
        Return f.Testo
    End Function
    Public Sub SimboloInversoMassa(ByVal um As UnitaMassa, ByVal ft As IFormattaTestoMisura)
        SimboloBaseMassa(um, ft)
        ft.TestoApice("-1")
    End Sub

    Public Function SimboloPotenzaMassa(ByVal um As UnitaMassa, ByVal esp As Double) As String
        Dim f As New FormattaTestoStringa
        SimboloPotenzaMassa(um, esp, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' The exponent is printed as given after the mass symbol.
    ''' </summary>
    Public Sub SimboloPotenzaMassa(ByVal um As UnitaMassa, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        SimboloBaseMassa(um, ft)
        ft.TestoApice(esp.ToString)
    End Sub

    ''' <summary>
    ''' Gravitational force units print the mass letters followed by a subscript f, for example kg
    ''' with an f subscript. SI force units print plain text with no subscript.
    ''' </summary>
    Private Sub SimboloBaseForza(ByVal um As UnitaForza, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaForza.TonnellataForza
                ft.TestoSemplice("t")
                ft.TestoPedice("f")
            Case UnitaForza.KiloGrammoForza
                ft.TestoSemplice("kg")
                ft.TestoPedice("f")
            Case UnitaForza.GrammoForza
                ft.TestoSemplice("g")
                ft.TestoPedice("f")
            Case UnitaForza.MegaNewton
                ft.TestoSemplice("MN")
            Case UnitaForza.KiloNewton
                ft.TestoSemplice("kN")
            Case UnitaForza.DecaNewton
                ft.TestoSemplice("daN")
            Case UnitaForza.Newton
                ft.TestoSemplice("N")
            Case UnitaForza.OunceForce
                ft.TestoSemplice("oz")
                ft.TestoPedice("f")
            Case UnitaForza.PoundForce
                ft.TestoSemplice("lb")
                ft.TestoPedice("f")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Public Function SimboloForza(ByVal um As UnitaForza) As String
        Dim f As New FormattaTestoStringa
        SimboloForza(um, f)
        Return f.Testo
    End Function
    Public Sub SimboloForza(ByVal um As UnitaForza, ByVal ft As IFormattaTestoMisura)
        SimboloBaseForza(um, ft)
    End Sub

    Public Function SimboloInversoForza(ByVal um As UnitaForza) As String
        Dim f As New FormattaTestoStringa
        SimboloInversoForza(um, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' Appends -1 after the whole symbol, including any subscript f.
    ''' </summary>
    Public Sub SimboloInversoForza(ByVal um As UnitaForza, ByVal ft As IFormattaTestoMisura)
        SimboloBaseForza(um, ft)
        ft.TestoApice("-1")
    End Sub

    Public Function SimboloPotenzaForza(ByVal um As UnitaForza, ByVal esp As Double) As String
        Dim f As New FormattaTestoStringa
        SimboloPotenzaForza(um, esp, f)
        Return f.Testo
    End Function
    Public Sub SimboloPotenzaForza(ByVal um As UnitaForza, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        SimboloBaseForza(um, ft)
        ft.TestoApice(esp.ToString)
    End Sub
    ''' <summary>
    ''' Picks only the length half of a torque unit. Several units share "m" because they differ
    ''' only in the force half, which comes from the matching SimboloBaseForza overload.
    ''' </summary>
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaCoppia, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                ft.TestoSemplice("cm")
            Case UnitaCoppia.KiloGrammoForzaPerMetro
                ft.TestoSemplice("m")
            Case UnitaCoppia.TonnellataForzaPerMetro
                ft.TestoSemplice("m")
            Case UnitaCoppia.KiloNewtonPerMetro
                ft.TestoSemplice("m")
            Case UnitaCoppia.DecaNewtonPerCentimetro
                ft.TestoSemplice("cm")
            Case UnitaCoppia.DecaNewtonPerMetro
                ft.TestoSemplice("m")
            Case UnitaCoppia.NewtonPerMetro
                ft.TestoSemplice("m")
            Case UnitaCoppia.PoundForcePerInch
                ft.TestoSemplice("in")
            Case UnitaCoppia.PoundForcePerFoot
                ft.TestoSemplice("ft")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    ''' <summary>
    ''' Force half of a torque unit, with the same subscript-f convention as UnitaForza. Both halves
    ''' must be printed with the same um for the symbol to match.
    ''' </summary>
    Private Sub SimboloBaseForza(ByVal um As UnitaCoppia, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                ft.TestoSemplice("kg")
                ft.TestoPedice("f")
            Case UnitaCoppia.KiloGrammoForzaPerMetro
                ft.TestoSemplice("kg")
                ft.TestoPedice("f")
            Case UnitaCoppia.TonnellataForzaPerMetro
                ft.TestoSemplice("t")
                ft.TestoPedice("f")
            Case UnitaCoppia.KiloNewtonPerMetro
                ft.TestoSemplice("kN")
            Case UnitaCoppia.DecaNewtonPerCentimetro
                ft.TestoSemplice("daN")
            Case UnitaCoppia.DecaNewtonPerMetro
                ft.TestoSemplice("daN")
            Case UnitaCoppia.NewtonPerMetro
                ft.TestoSemplice("N")
            Case UnitaCoppia.PoundForcePerInch
                ft.TestoSemplice("lb")
                ft.TestoPedice("f")
            Case UnitaCoppia.PoundForcePerFoot
                ft.TestoSemplice("lb")
                ft.TestoPedice("f")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Public Function SimboloCoppia(ByVal um As UnitaCoppia) As String
        Dim f As New FormattaTestoStringa
        SimboloCoppia(um, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' Torque prints as force, a multiplication sign and then length, for example
    ''' KiloNewtonPerMetro gives kN, the sign, then m. Swapping the calls would swap the printed
    ''' order.
    ''' </summary>
    Public Sub SimboloCoppia(ByVal um As UnitaCoppia, ByVal ft As IFormattaTestoMisura)
        SimboloBaseForza(um, ft)
        ft.SimboloMoltiplicazione()
        SimboloBaseLunghezza(um, ft)
    End Sub

    Public Function SimboloInversoCoppia(ByVal um As UnitaCoppia) As String
        Dim f As New FormattaTestoStringa
        SimboloInversoCoppia(um, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' Each factor of the product gets its own -1 superscript, so the inverse of kgf·cm prints kgf
    ''' to the -1, the sign, then cm to the -1.
    ''' </summary>
    Public Sub SimboloInversoCoppia(ByVal um As UnitaCoppia, ByVal ft As IFormattaTestoMisura)
        SimboloBaseForza(um, ft)
        ft.TestoApice("-1")
        ft.SimboloMoltiplicazione()
        SimboloBaseLunghezza(um, ft)
        ft.TestoApice("-1")
    End Sub

    Public Function SimboloPotenzaCoppia(ByVal um As UnitaCoppia, ByVal esp As Double) As String
        Dim f As New FormattaTestoStringa
        SimboloPotenzaCoppia(um, esp, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' The same esp superscript is applied to both factors: DecaNewtonPerMetro with esp 2 prints
    ''' daN squared, the sign, then m squared.
    ''' </summary>
    Public Sub SimboloPotenzaCoppia(ByVal um As UnitaCoppia, ByVal esp As Double, ByVal ft As IFormattaTestoMisura)
        SimboloBaseForza(um, ft)
        ft.TestoApice(esp.ToString)
        ft.SimboloMoltiplicazione()
        SimboloBaseLunghezza(um, ft)
        ft.TestoApice(esp.ToString)
    End Sub
    ''' <summary>
    ''' Length half of a linear-load unit, which is the denominator in the printed symbol. Units
    ''' that differ only in the force half share the same text.
    ''' </summary>
    Private Sub SimboloBaseLunghezza(ByVal um As UnitaCaricoLineare, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                ft.TestoSemplice("cm")
            Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                ft.TestoSemplice("m")
            Case UnitaCaricoLineare.TonnellataForzaAlMetro
                ft.TestoSemplice("m")
            Case UnitaCaricoLineare.KiloNewtonAlMetro
                ft.TestoSemplice("m")
            Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                ft.TestoSemplice("cm")
            Case UnitaCaricoLineare.DecaNewtonAlMetro
                ft.TestoSemplice("m")
            Case UnitaCaricoLineare.NewtonAlMetro
                ft.TestoSemplice("m")
            Case UnitaCaricoLineare.PoundForceAlInch
                ft.TestoSemplice("in")
            Case UnitaCaricoLineare.PoundForceAlFoot
                ft.TestoSemplice("ft")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    ''' <summary>
    ''' Force half of a linear-load unit, which is the numerator, with the subscript f for
    ''' gravitational units.
    ''' </summary>
    Private Sub SimboloBaseForza(ByVal um As UnitaCaricoLineare, ByVal ft As IFormattaTestoMisura)
        Select Case um
            Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                ft.TestoSemplice("kg")
                ft.TestoPedice("f")
            Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                ft.TestoSemplice("kg")
                ft.TestoPedice("f")
            Case UnitaCaricoLineare.TonnellataForzaAlMetro
                ft.TestoSemplice("t")
                ft.TestoPedice("f")
            Case UnitaCaricoLineare.KiloNewtonAlMetro
                ft.TestoSemplice("kN")
            Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                ft.TestoSemplice("daN")
            Case UnitaCaricoLineare.DecaNewtonAlMetro
                ft.TestoSemplice("daN")
            Case UnitaCaricoLineare.NewtonAlMetro
                ft.TestoSemplice("N")
            Case UnitaCaricoLineare.PoundForceAlInch
                ft.TestoSemplice("lb")
                ft.TestoPedice("f")
            Case UnitaCaricoLineare.PoundForceAlFoot
                ft.TestoSemplice("lb")
                ft.TestoPedice("f")
            Case Else
                ft.TestoSemplice("Errore")
        End Select
    End Sub
    Public Function SimboloCaricoLineare(ByVal um As UnitaCaricoLineare) As String
        Dim f As New FormattaTestoStringa
        SimboloCaricoLineare(um, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' Linear load prints as force, a division sign and length: KiloNewtonAlMetro gives kN, the
    ''' sign, then m.
    ''' </summary>
    Public Sub SimboloCaricoLineare(ByVal um As UnitaCaricoLineare, ByVal ft As IFormattaTestoMisura)
        SimboloBaseForza(um, ft)
        ft.SimboloDivisione()
        SimboloBaseLunghezza(um, ft)
    End Sub

    Public Function SimboloInversoCaricoLineare(ByVal um As UnitaCaricoLineare) As String
        Dim f As New FormattaTestoStringa
        SimboloInversoCaricoLineare(um, f)
        Return f.Testo
    End Function
    ''' <summary>
    ''' The inverse is written by swapping numerator and denominator around the division sign rather
    ''' than by adding -1 superscripts, so NewtonAlMetro prints m, the sign, then N.
    ''' </summary>
    Public Sub SimboloInversoCaricoLineare(ByVal um As UnitaCaricoLineare, ByVal ft As IFormattaTestoMisura)
        SimboloBaseLunghezza(um, ft)
        ft.SimboloDivisione()
        SimboloBaseForza(um, ft)
    End Sub

    ''' <summary>
    ''' Collects into a fresh FormattaTestoStringa the output of the overload that takes um, esp and
    ''' a formatter, and returns the resulting text.
    ''' </summary>
    Public Function SimboloPotenzaCaricoLineare(ByVal um As UnitaCaricoLineare, ByVal esp As Double) As String
        Dim f As New FormattaTestoStringa
        SimboloPotenzaCaricoLineare(um, esp, f)
        Return f.Testo
    End Function

End Module
