' Converts measurements among units of volume weight, velocity, time and acceleration by looking
' up a multiplicative factor for each ordered pair of units. Each quantity has one factor
' function, a nested Select Case on the source unit and then the target unit. It returns the
' number by which a value in the source unit is multiplied to express it in the target unit, and
' raises ErrDatoInadattoException for any unit it does not list. Three wrappers per quantity use
' that factor: a plain conversion, a reciprocal-quantity conversion that reads the pair swapped,
' and a power conversion. No state is kept between calls.
Partial Public Module UMis

#Region "Peso Volumico"
    ''' <summary>
    ''' Indica il fattore di conversione tra due unità di misura per il Peso di Volume.
    ''' </summary>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function FattoreConversionePesoDiVolume(ByVal da As UnitaPesoDiVolume, ByVal a As UnitaPesoDiVolume) As Double
        ' The table is built from a few relations: 1000 kilogram-force per tonne-force, 1000
        ' newton per kilonewton, 10 newton per decanewton, 1,000,000 cubic centimetres per cubic
        ' metre, AccGravita kilonewton per tonne-force, and the two pound literals. Every other
        ' entry is a product or quotient of these. Example: kgf/cm³ to kN/m³ is 1000 (kgf/cm³ to
        ' tf/m³) times AccGravita (tf to kN), giving AccGravita*1000. The outer Case Else and each
        ' inner Case Else mean that an enum value missing from either level throws instead of
        ' returning 0.
        Select Case da
            ' The tonne-force row is the reference row. The other metric rows are this row scaled
            ' by a constant, and the pound rows start from its literals.
            Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                Select Case a
                    Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                        Return 1
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                        ' One tonne-force is 1000 kilogram-force over the same cubic metre, so 2.5
                        ' tf/m³ becomes 2500 kgf/m³.
                        Return 1000
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                        ' The 1000 kgf are spread over 1,000,000 cubic centimetres instead of one
                        ' cubic metre, so the factor is 1000 / 1,000,000 = 1/1000.
                        Return 1 / 1000.0#
                    Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                        ' AccGravita serves here as the number of kilonewtons in one tonne-force.
                        ' The newton and decanewton targets below scale it by 1000 and 100.
                        Return AccGravita
                    Case UnitaPesoDiVolume.NewtonAlMetro3
                        Return AccGravita * 1000
                    Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                        Return AccGravita * 100
                    Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                        ' AccGravita*100 daN per cubic metre, divided by 1,000,000 cubic
                        ' centimetres, gives AccGravita/10000 daN/cm³.
                        Return AccGravita / 10000.0#
                    Case UnitaPesoDiVolume.PoundForceAlInch3
                        ' This literal is the tonne-force-per-cubic-metre to pound-per-cubic-inch
                        ' factor. Every other entry that targets pounds per cubic inch multiplies
                        ' or divides it by the same metric scale used in that row.
                        Return .0361275075528228
                    Case UnitaPesoDiVolume.PoundForceAlFoot3
                        ' This is written as the reciprocal of the literal that the
                        ' PoundForceAlFoot3 row returns for the reverse direction. The two entries
                        ' therefore multiply to 1 by construction.
                        Return 1 / .0160183650707465
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Every entry in this row equals the tonne-force row divided by 1000, because 1 kgf/m³
            ' is 1/1000 tf/m³. Example: the kilonewton target is AccGravita/1000.
            Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                Select Case a
                    Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                        Return 1 / 1000.0#
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                        Return 1
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                        Return 1 / 1000000.0#
                    Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                        Return AccGravita / 1000.0#
                    Case UnitaPesoDiVolume.NewtonAlMetro3
                        Return AccGravita
                    Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                        Return AccGravita / 10.0#
                    Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                        ' AccGravita/1000 gives daN... no; AccGravita/10 daN per cubic metre from
                        ' the entry above, divided by 1,000,000 for cubic centimetres, gives the
                        ' same value written here as AccGravita/1000/10000.
                        Return AccGravita / 1000.0# / 10000.0#
                    Case UnitaPesoDiVolume.PoundForceAlInch3
                        Return .0361275075528228 / 1000.0#
                    Case UnitaPesoDiVolume.PoundForceAlFoot3
                        Return 1 / .0160183650707465 / 1000.0#
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Every entry in this row equals the tonne-force row multiplied by 1000, since one
            ' cubic metre holds 1,000,000 cm³ and one tonne is 1000 kg. Example: the daN/cm³
            ' target is AccGravita/10000 * 1000 = AccGravita/10.
            Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                Select Case a
                    Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                        Return 1000
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                        Return 1000000
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                        Return 1
                    Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                        Return AccGravita * 1000
                    Case UnitaPesoDiVolume.NewtonAlMetro3
                        Return AccGravita * 1000 * 1000
                    Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                        Return AccGravita * 1000 * 100
                    Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                        Return AccGravita / 10.0#
                    Case UnitaPesoDiVolume.PoundForceAlInch3
                        Return .0361275075528228 * 1000
                    Case UnitaPesoDiVolume.PoundForceAlFoot3
                        Return 1 / .0160183650707465 * 1000
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Every entry in this row equals the tonne-force row divided by AccGravita, since one
            ' kilonewton is 1/AccGravita tonne-force. Example: kgf/m³ is 1000/AccGravita.
            Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                Select Case a
                    Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                        Return 1 / AccGravita
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                        Return 1 / AccGravita * 1000
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                        Return 1 / AccGravita / 1000.0#
                    Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                        Return 1
                    Case UnitaPesoDiVolume.NewtonAlMetro3
                        ' The 1.0# literal makes the product a Double. The value is 1000 newtons
                        ' per kilonewton.
                        Return 1.0# * 1000
                    Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                        Return 1.0# * 100
                    Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                        ' 100 daN per cubic metre over 1,000,000 cm³ gives 1/10000.
                        Return 1 / 10000.0#
                    Case UnitaPesoDiVolume.PoundForceAlInch3
                        Return .0361275075528228 / AccGravita
                    Case UnitaPesoDiVolume.PoundForceAlFoot3
                        Return 1 / .0160183650707465 / AccGravita
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Every entry in this row equals the kilonewton row divided by 1000. Example: daN/cm³
            ' is 1/10000/1000, written as 1/1000/10000, which is 1e-7.
            Case UnitaPesoDiVolume.NewtonAlMetro3
                Select Case a
                    Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                        Return 1 / 1000.0# / AccGravita
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                        Return 1 / AccGravita
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                        Return 1 / AccGravita / 1000000.0#
                    Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                        Return 1 / 1000.0#
                    Case UnitaPesoDiVolume.NewtonAlMetro3
                        Return 1
                    Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                        Return 1.0# / 10
                    Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                        Return 1.0# / 1000.0# / 10000.0#
                    Case UnitaPesoDiVolume.PoundForceAlInch3
                        Return .0361275075528228 / AccGravita / 1000.0#
                    Case UnitaPesoDiVolume.PoundForceAlFoot3
                        Return 1 / .0160183650707465 / AccGravita / 1000.0#
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Every entry in this row equals the kilonewton row divided by 100, since one
            ' decanewton is 1/100 kilonewton. Example: tf/m³ is 1/100/AccGravita.
            Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                Select Case a
                    Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                        Return 1 / 100.0# / AccGravita
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                        Return 1 / 100.0# / AccGravita * 1000
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                        Return 1 / 100.0# / AccGravita / 1000.0#
                    Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                        Return 1 / 100.0#
                    Case UnitaPesoDiVolume.NewtonAlMetro3
                        ' One decanewton is ten newtons over the same cubic metre.
                        Return 10.0#
                    Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                        Return 1
                    Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                        Return 1 / 100.0# / 10000.0#
                    Case UnitaPesoDiVolume.PoundForceAlInch3
                        Return .0361275075528228 / AccGravita / 100.0#
                    Case UnitaPesoDiVolume.PoundForceAlFoot3
                        Return 1 / .0160183650707465 / AccGravita / 100.0#
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Every entry in this row equals the kilonewton row multiplied by 10000, the inverse
            ' of the kN/m³ to daN/cm³ factor. Example: kgf/cm³ is (1/AccGravita/1000)*10000 =
            ' 10/AccGravita.
            Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                Select Case a
                    Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                        Return 1 / AccGravita * 10000
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                        Return 1 / AccGravita * 10000 * 1000
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                        Return 1 / AccGravita * 10
                    Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                        ' The product 1*1000*10 is evaluated in Integer as 10000, well within
                        ' range, and widened to Double on return.
                        Return 1 * 1000 * 10
                    Case UnitaPesoDiVolume.NewtonAlMetro3
                        Return 1.0# * 1000 * 1000 * 10
                    Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                        Return 1.0# * 1000 * 1000
                    Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                        Return 1
                    Case UnitaPesoDiVolume.PoundForceAlInch3
                        Return .0361275075528228 / AccGravita * 10000
                    Case UnitaPesoDiVolume.PoundForceAlFoot3
                        Return 1 / .0160183650707465 / AccGravita * 10000
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Every entry in this row is the reciprocal of the literal (lbf/in³ to tf/m³) times
            ' the tonne-force row entry for the same target. Example: kN/m³ is AccGravita divided
            ' by the literal.
            Case UnitaPesoDiVolume.PoundForceAlInch3
                Select Case a
                    Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                        Return 1 / .0361275075528228
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                        Return 1 / .0361275075528228 * 1000
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                        Return 1 / .0361275075528228 / 1000.0#
                    Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                        Return 1 / .0361275075528228 * AccGravita
                    Case UnitaPesoDiVolume.NewtonAlMetro3
                        Return 1 / .0361275075528228 * AccGravita * 1000
                    Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                        Return 1 / .0361275075528228 * AccGravita * 100
                    Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                        Return 1 / .0361275075528228 * AccGravita / 10000.0#
                    Case UnitaPesoDiVolume.PoundForceAlInch3
                        Return 1
                    Case UnitaPesoDiVolume.PoundForceAlFoot3
                        ' A cubic foot holds 12*12*12 = 1728 cubic inches, so one pound per cubic
                        ' inch is 1728 pounds per cubic foot. The Integer product is widened to
                        ' Double.
                        Return 12 * 12 * 12
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Every entry in this row is the literal (lbf/ft³ to tf/m³) times the tonne-force row
            ' entry for the same target. Example: kgf/cm³ is the literal divided by 1000.
            Case UnitaPesoDiVolume.PoundForceAlFoot3
                Select Case a
                    Case UnitaPesoDiVolume.TonnellataForzaAlMetro3
                        Return .0160183650707465
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlMetro3
                        Return .0160183650707465 * 1000
                    Case UnitaPesoDiVolume.KiloGrammoForzaAlCentimetro3
                        Return .0160183650707465 / 1000.0#
                    Case UnitaPesoDiVolume.KiloNewtonAlMetro3
                        Return .0160183650707465 * AccGravita
                    Case UnitaPesoDiVolume.NewtonAlMetro3
                        Return .0160183650707465 * AccGravita * 1000.0#
                    Case UnitaPesoDiVolume.DecaNewtonAlMetro3
                        Return .0160183650707465 * AccGravita * 100.0#
                    Case UnitaPesoDiVolume.DecaNewtonAlCentimetro3
                        Return .0160183650707465 * AccGravita / 10000.0#
                    Case UnitaPesoDiVolume.PoundForceAlInch3
                        ' In Visual Basic the / operator yields a Double even for Integer
                        ' operands. The result is 1/1728, about 0.000579, and not an integer
                        ' division to 0.
                        Return 1 / (12 * 12 * 12)
                    Case UnitaPesoDiVolume.PoundForceAlFoot3
                        Return 1
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Peso di Volume in un'altra unità di Peso di Volume.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiPesoDiVolume(ByVal misura As Double, ByVal da As UnitaPesoDiVolume, ByVal a As UnitaPesoDiVolume) As Double
        ' The value is multiplied by the table factor without any check. Zero gives zero, and NaN
        ' or infinity pass through. Example: 18 kN/m³ to kgf/m³ uses the factor 1000/AccGravita
        ' and returns 18000/AccGravita.
        Dim fattore As Double = FattoreConversionePesoDiVolume(da, a)
        Return fattore * misura
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Peso di Volume inverso in un'altra unità di Peso di Volume inversa.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiInversoPesoDiVolume(ByVal misura As Double, ByVal da As UnitaPesoDiVolume, ByVal a As UnitaPesoDiVolume) As Double
        ' The value is a quantity per unit of volume weight, so the factor is read with source and
        ' target swapped. Example: 0.5 per kN/m³ to per N/m³ uses
        ' FattoreConversionePesoDiVolume(NewtonAlMetro3, KiloNewtonAlMetro3) = 1/1000 and returns
        ' 0.0005.
        Dim fattore As Double = FattoreConversionePesoDiVolume(a, da)
        Return fattore * misura
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Peso di Volume elevata ad una potenza, in un'altra unità di Peso di Volume elevata alla stessa potenza.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="esp">Esponente della potenza.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiPotenzaPesoDiVolume(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaPesoDiVolume, ByVal a As UnitaPesoDiVolume) As Double
        Dim fattore As Double = FattoreConversionePesoDiVolume(da, a)
        ' The factor is raised to esp before multiplying, so units squared or cubed scale
        ' correctly. Example: (kN/m³)² to (N/m³)² uses 1000^2 = 1,000,000. esp may be fractional
        ' or negative, since ^ works on Double.
        Return (fattore ^ esp) * misura
    End Function
#End Region

#Region "Velocità"
    ''' <summary>
    ''' Indica il fattore di conversione tra due unità di misura per la Velocità.
    ''' </summary>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function FattoreConversioneVelocita(ByVal da As UnitaVelocita, ByVal a As UnitaVelocita) As Double
        ' The table rests on 3600 seconds per hour, 1000 metres per kilometre, and 100 centimetres
        ' per metre. It also divides centimetres by 2.540005 to obtain inches and inches by 12 to
        ' obtain feet. Every imperial entry reaches its value through centimetres per second.
        Select Case da
            Case UnitaVelocita.KilometroAllOra
                Select Case a
                    Case UnitaVelocita.KilometroAllOra
                        Return 1
                    Case UnitaVelocita.MetroAlSecondo
                        ' 1000 metres over 3600 seconds, about 0.27778. Example: 36 km/h becomes
                        ' 10 m/s.
                        Return 1.0# / 3600.0# * 1000
                    Case UnitaVelocita.CentimetroAlSecondo
                        Return 1.0# / 3600.0# * 100000
                    Case UnitaVelocita.InchAlSecondo
                        ' The km/h value is first taken to centimetres per second, 100000/3600 or
                        ' about 27.778, and then divided by 2.540005 for inches.
                        Return 1.0# / 3600.0# * 100000 / 2.540005
                    Case UnitaVelocita.FootAlSecondo
                        ' This is the inch entry divided by a further 12 to count feet instead of
                        ' inches.
                        Return 1.0# / 3600.0# * 100000 / 2.540005 / 12
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaVelocita.MetroAlSecondo
                Select Case a
                    Case UnitaVelocita.KilometroAllOra
                        ' 3600/1000 = 3.6, the reverse of the km/h to m/s entry, so 10 m/s becomes
                        ' 36 km/h.
                        Return 3600.0# / 1000
                    Case UnitaVelocita.MetroAlSecondo
                        Return 1
                    Case UnitaVelocita.CentimetroAlSecondo
                        Return 100.0#
                    Case UnitaVelocita.InchAlSecondo
                        Return 100.0# / 2.540005
                    Case UnitaVelocita.FootAlSecondo
                        Return 100.0# / 2.540005 / 12
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaVelocita.CentimetroAlSecondo
                Select Case a
                    Case UnitaVelocita.KilometroAllOra
                        ' 3600 seconds per hour over 100000 centimetres per kilometre gives 0.036.
                        Return 3600.0# / 100000
                    Case UnitaVelocita.MetroAlSecondo
                        Return 1 / 100.0#
                    Case UnitaVelocita.CentimetroAlSecondo
                        Return 1
                    Case UnitaVelocita.InchAlSecondo
                        Return 1.0# / 2.540005
                    Case UnitaVelocita.FootAlSecondo
                        Return 1.0# / 2.540005 / 12
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaVelocita.InchAlSecondo
                Select Case a
                    Case UnitaVelocita.KilometroAllOra
                        ' The inch row multiplies by 2.540005 where the centimetre row divides.
                        ' One inch per second is 2.540005 cm/s, which is then scaled by the cm/s
                        ' to km/h factor of 0.036.
                        Return 3600.0# / 100000 * 2.540005
                    Case UnitaVelocita.MetroAlSecondo
                        Return 1 / 100.0# * 2.540005
                    Case UnitaVelocita.CentimetroAlSecondo
                        Return 2.540005
                    Case UnitaVelocita.InchAlSecondo
                        Return 1
                    Case UnitaVelocita.FootAlSecondo
                        Return 1.0# / 12
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaVelocita.FootAlSecondo
                Select Case a
                    Case UnitaVelocita.KilometroAllOra
                        ' Each entry in the foot row is the inch row entry times 12, because one
                        ' foot per second is 12 inches per second.
                        Return 3600.0# / 100000 * 2.540005 * 12
                    Case UnitaVelocita.MetroAlSecondo
                        Return 1 / 100.0# * 2.540005 * 12
                    Case UnitaVelocita.CentimetroAlSecondo
                        Return 2.540005 * 12
                    Case UnitaVelocita.InchAlSecondo
                        Return 12
                    Case UnitaVelocita.FootAlSecondo
                        Return 1
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Velocità in un'altra unità di Velocità.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiVelocita(ByVal misura As Double, ByVal da As UnitaVelocita, ByVal a As UnitaVelocita) As Double
        ' The factor for the ordered pair is multiplied by the value. Example: 72 km/h to m/s is
        ' 72 * 0.27778, which is 20.
        Dim fattore As Double = FattoreConversioneVelocita(da, a)
        Return fattore * misura
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Velocità inversa in un'altra unità di Velocità inversa.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiInversoVelocita(ByVal misura As Double, ByVal da As UnitaVelocita, ByVal a As UnitaVelocita) As Double
        ' For quantities per unit of velocity, such as time per unit length, the swapped factor is
        ' used. Example: 2 per km/h to per m/s uses FattoreConversioneVelocita(MetroAlSecondo,
        ' KilometroAllOra) = 3.6 and returns 7.2.
        Dim fattore As Double = FattoreConversioneVelocita(a, da)
        Return fattore * misura
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Velocità elevata ad una potenza, in un'altra unità di Velocità elevata alla stessa potenza.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="esp">Esponente della potenza.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiPotenzaVelocita(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaVelocita, ByVal a As UnitaVelocita) As Double
        Dim fattore As Double = FattoreConversioneVelocita(da, a)
        ' The factor is raised to esp. Example: 100 m²/s² to (km/h)² with esp = 2 uses 3.6^2 =
        ' 12.96 and returns 1296.
        Return (fattore ^ esp) * misura
    End Function
#End Region

#Region "Tempo"
    ''' <summary>
    ''' Indica il fattore di conversione tra due unità di misura per il Tempo.
    ''' </summary>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function FattoreConversioneTempo(ByVal da As UnitaTempo, ByVal a As UnitaTempo) As Double
        ' The table uses 60 seconds per minute, 60 minutes per hour, 24 hours per day, 7 days per
        ' week and a fixed 365 days per year. A year is therefore always 365 days here, and a week
        ' is always 7 of them.
        Select Case da
            Case UnitaTempo.Secondo
                Select Case a
                    Case UnitaTempo.Secondo
                        Return 1
                    Case UnitaTempo.Minuto
                        Return 1.0# / 60
                    Case UnitaTempo.Ora
                        ' Visual Basic / is floating-point division even on Integer operands, so
                        ' this gives 1/3600 and not 0.
                        Return 1 / 60 / 60
                    Case UnitaTempo.Giorno
                        Return 1 / 60 / 60 / 24
                    Case UnitaTempo.Settimana
                        Return 1 / 60 / 60 / 24 / 7
                    Case UnitaTempo.Anno
                        ' A year of 365 days holds 31,536,000 seconds, so the factor is
                        ' 1/31,536,000.
                        Return 1 / 60 / 60 / 24 / 365
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaTempo.Minuto
                Select Case a
                    Case UnitaTempo.Secondo
                        Return 60
                    Case UnitaTempo.Minuto
                        Return 1
                    Case UnitaTempo.Ora
                        Return 1.0# / 60
                    Case UnitaTempo.Giorno
                        Return 1 / 60 / 24
                    Case UnitaTempo.Settimana
                        Return 1 / 60 / 24 / 7
                    Case UnitaTempo.Anno
                        Return 1 / 60 / 24 / 365
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaTempo.Ora
                Select Case a
                    Case UnitaTempo.Secondo
                        ' The Integer products in this table stay within Integer range. The
                        ' largest is 60*60*24*365 = 31,536,000 on the year row.
                        Return 60 * 60
                    Case UnitaTempo.Minuto
                        Return 60
                    Case UnitaTempo.Ora
                        Return 1
                    Case UnitaTempo.Giorno
                        Return 1.0# / 24
                    Case UnitaTempo.Settimana
                        Return 1 / 24 / 7
                    Case UnitaTempo.Anno
                        Return 1 / 24 / 365
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaTempo.Giorno
                Select Case a
                    Case UnitaTempo.Secondo
                        Return 60 * 60 * 24
                    Case UnitaTempo.Minuto
                        Return 60 * 24
                    Case UnitaTempo.Ora
                        Return 24
                    Case UnitaTempo.Giorno
                        Return 1
                    Case UnitaTempo.Settimana
                        Return 1.0# / 7
                    Case UnitaTempo.Anno
                        Return 1 / 365
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaTempo.Settimana
                Select Case a
                    Case UnitaTempo.Secondo
                        Return 60 * 60 * 24 * 7
                    Case UnitaTempo.Minuto
                        Return 60 * 24 * 7
                    Case UnitaTempo.Ora
                        Return 24 * 7
                    Case UnitaTempo.Giorno
                        Return 7
                    Case UnitaTempo.Settimana
                        Return 1
                    Case UnitaTempo.Anno
                        ' Seven days out of a 365-day year gives about 0.01918.
                        Return 7.0# / 365
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaTempo.Anno
                Select Case a
                    Case UnitaTempo.Secondo
                        Return 60 * 60 * 24 * 365
                    Case UnitaTempo.Minuto
                        Return 60 * 24 * 365
                    Case UnitaTempo.Ora
                        Return 24 * 365
                    Case UnitaTempo.Giorno
                        Return 365
                    Case UnitaTempo.Settimana
                        ' 365/7 is about 52.14 weeks, not 52, because the year is taken as 365
                        ' days.
                        Return 365.0# / 7
                    Case UnitaTempo.Anno
                        Return 1
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
    End Function

    ''' <summary>
    ''' Conversione da un'unità di tempo in un'altra unità di tempo.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiTempo(ByVal misura As Double, ByVal da As UnitaTempo, ByVal a As UnitaTempo) As Double
        ' Example: 90 minutes to hours uses FattoreConversioneTempo(Minuto, Ora) = 1/60 and
        ' returns 1.5.
        Dim fattore As Double = FattoreConversioneTempo(da, a)
        Return fattore * misura
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Tempo inverso in un'altra unità di Tempo inverso.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiInversoTempo(ByVal misura As Double, ByVal da As UnitaTempo, ByVal a As UnitaTempo) As Double
        ' For rates per unit of time the swapped factor is used. Example: 120 per minute to per
        ' second uses FattoreConversioneTempo(Secondo, Minuto) = 1/60 and returns 2.
        Dim fattore As Double = FattoreConversioneTempo(a, da)
        Return fattore * misura
    End Function

    ''' <summary>
    ''' Conversione da un'unità di tempo elevata ad una potenza, in un'altra unità di tempo elevata alla stessa potenza.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="esp">Esponente della potenza.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiPotenzaTempo(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaTempo, ByVal a As UnitaTempo) As Double
        Dim fattore As Double = FattoreConversioneTempo(da, a)
        ' Example: 1 h² to s² with esp = 2 uses 3600^2 and returns 12,960,000.
        Return (fattore ^ esp) * misura
    End Function
#End Region

#Region "Accelerazione"
    ''' <summary>
    ''' Indica il fattore di conversione tra due unità di misura per l'Accelerazione.
    ''' </summary>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function FattoreConversioneAccelerazione(ByVal da As UnitaAccelerazione, ByVal a As UnitaAccelerazione) As Double
        ' The table reuses the velocity relations (100 centimetres per metre, 2.540005 centimetres
        ' per inch as the code divides, 12 inches per foot). It treats AccGravita as the m/s² in
        ' one Gn and counts GnDecimi as 10 per Gn. Several entries pair a /1000 with a *1000,
        ' which cancel apart from rounding.
        Select Case da
            Case UnitaAccelerazione.MetroAlSecondo2
                Select Case a
                    Case UnitaAccelerazione.MetroAlSecondo2
                        Return 1
                    Case UnitaAccelerazione.CentimetroAlSecondo2
                        Return 1.0# * 100
                    Case UnitaAccelerazione.InchAlSecondo2
                        Return 1.0# / 2.540005 * 100
                    Case UnitaAccelerazione.FootAlSecondo2
                        Return 1.0# / 2.540005 / 12 * 100
                    Case UnitaAccelerazione.Gn
                        ' One m/s² is 1/AccGravita of a Gn. The next entry is ten times that,
                        ' because GnDecimi are counted 10 per Gn.
                        Return 1.0# / AccGravita
                    Case UnitaAccelerazione.GnDecimi
                        Return (1.0# / AccGravita) * 10
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaAccelerazione.CentimetroAlSecondo2
                Select Case a
                    Case UnitaAccelerazione.MetroAlSecondo2
                        ' (1/1000)*10 = 0.01, so 250 cm/s² becomes 2.5 m/s².
                        Return (1.0# / 1000) * 10
                    Case UnitaAccelerazione.CentimetroAlSecondo2
                        Return 1
                    Case UnitaAccelerazione.InchAlSecondo2
                        ' The /1000 and *1000 cancel, leaving 1/2.540005 inches per centimetre.
                        Return (1.0# / 2.540005 / 1000) * 1000
                    Case UnitaAccelerazione.FootAlSecondo2
                        Return (1.0# / 2.540005 / 12 / 1000) * 1000
                    Case UnitaAccelerazione.Gn
                        ' ((1/AccGravita)/1000)*10 reduces to 1/(100*AccGravita), the m/s² to Gn
                        ' factor divided by 100 centimetres.
                        Return ((1.0# / AccGravita) / 1000) * 10
                    Case UnitaAccelerazione.GnDecimi
                        Return ((1.0# / AccGravita) / 1000) * 100
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaAccelerazione.InchAlSecondo2
                Select Case a
                    Case UnitaAccelerazione.MetroAlSecondo2
                        ' This reduces to 2.540005/100 m/s² per in/s², the reverse of the m/s² to
                        ' in/s² entry.
                        Return ((1.0# / 100.0# * 2.540005) / 1000) * 1000
                    Case UnitaAccelerazione.CentimetroAlSecondo2
                        Return ((1.0# / 100.0# * 2.540005) / 1000) * 1000 * 100
                    Case UnitaAccelerazione.InchAlSecondo2
                        Return 1
                    Case UnitaAccelerazione.FootAlSecondo2
                        ' Floating-point division gives 1/12, about 0.0833, not 0.
                        Return (1 / 12)
                    Case UnitaAccelerazione.Gn
                        ' Inches are taken to metres with *2.540005/100 and then divided by
                        ' AccGravita to count Gn. The GnDecimi entry below divides by 10 instead
                        ' of 100, which is ten times larger.
                        Return ((1.0# / AccGravita) * 2.540005) / 100.0#
                    Case UnitaAccelerazione.GnDecimi
                        Return ((1.0# / AccGravita) * 2.540005) / 10.0#
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaAccelerazione.FootAlSecondo2
                Select Case a
                    Case UnitaAccelerazione.MetroAlSecondo2
                        ' This reduces to 2.540005*12/100, about 0.3048006 m/s² per ft/s².
                        Return (((1.0# / 100.0# * 2.540005 * 12) / 1000) * 1000)
                    Case UnitaAccelerazione.CentimetroAlSecondo2
                        Return ((((1.0# / 100.0# * 2.540005 * 12) / 1000) * 1000) * 100.0#)
                    Case UnitaAccelerazione.InchAlSecondo2
                        Return 12
                    Case UnitaAccelerazione.FootAlSecondo2
                        Return 1
                    Case UnitaAccelerazione.Gn
                        Return ((1.0# / AccGravita) * 2.540005 * 12) / 100.0#
                    Case UnitaAccelerazione.GnDecimi
                        Return ((1.0# / AccGravita) * 2.540005 * 12) / 10.0#
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaAccelerazione.Gn
                Select Case a
                    Case UnitaAccelerazione.MetroAlSecondo2
                        Return AccGravita
                    Case UnitaAccelerazione.CentimetroAlSecondo2
                        ' The /1000 and *1000 cancel, leaving AccGravita*100 cm/s² per Gn.
                        Return (AccGravita / 1000) * 1000 * 100
                    Case UnitaAccelerazione.InchAlSecondo2
                        Return AccGravita / 2.540005 * 100
                    Case UnitaAccelerazione.FootAlSecondo2
                        Return AccGravita / 2.540005 / 12 * 100
                    Case UnitaAccelerazione.Gn
                        Return 1
                    Case UnitaAccelerazione.GnDecimi
                        ' Ten tenths make one Gn.
                        Return 10
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaAccelerazione.GnDecimi
                Select Case a
                    Case UnitaAccelerazione.MetroAlSecondo2
                        ' (AccGravita/1000)*100 is AccGravita/10, one tenth of the Gn to m/s²
                        ' factor. The other GnDecimi entries equal the Gn row divided by 10.
                        Return ((AccGravita / 1000) * 100)
                    Case UnitaAccelerazione.CentimetroAlSecondo2
                        Return ((AccGravita / 1000) * 100 * 100)
                    Case UnitaAccelerazione.InchAlSecondo2
                        Return ((AccGravita / 1000) * 100 / 2.540005 * 100)
                    Case UnitaAccelerazione.FootAlSecondo2
                        ' (AccGravita/100)*10 also equals AccGravita/10, and is then taken to feet
                        ' exactly as in the Gn row.
                        Return ((AccGravita / 100) * 10) / 2.540005 / 12 * 100
                    Case UnitaAccelerazione.Gn
                        ' 10/100 = 0.1 Gn per tenth.
                        Return 10 / 100.0#
                    Case UnitaAccelerazione.GnDecimi
                        Return 1
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Accelerazione in un'altra unità di Accelerazione.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiAccelerazione(ByVal misura As Double, ByVal da As UnitaAccelerazione, ByVal a As UnitaAccelerazione) As Double
        ' Example: 250 cm/s² to m/s² uses FattoreConversioneAccelerazione(CentimetroAlSecondo2,
        ' MetroAlSecondo2) = 0.01 and returns 2.5.
        Dim fattore As Double = FattoreConversioneAccelerazione(da, a)
        Return fattore * misura
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Accelerazione inversa in un'altra unità di Accelerazione inversa.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiInversoAccelerazione(ByVal misura As Double, ByVal da As UnitaAccelerazione, ByVal a As UnitaAccelerazione) As Double
        ' For quantities per unit of acceleration the swapped factor is used. Example: 4 per m/s²
        ' to per cm/s² uses FattoreConversioneAccelerazione(CentimetroAlSecondo2, MetroAlSecondo2)
        ' = 0.01 and returns 0.04.
        Dim fattore As Double = FattoreConversioneAccelerazione(a, da)
        Return fattore * misura
    End Function

    ''' <summary>
    ''' Conversione da un'unità di Accelerazione elevata ad una potenza, in un'altra unità di Accelerazione elevata alla stessa potenza.
    ''' </summary>
    ''' <param name="misura">Misura da convertire.</param>
    ''' <param name="esp">Esponente della potenza.</param>
    ''' <param name="da">Unità di partenza.</param>
    ''' <param name="a">Unità di arrivo.</param>
    Public Function ConvertiPotenzaAccelerazione(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaAccelerazione, ByVal a As UnitaAccelerazione) As Double
        Dim fattore As Double = FattoreConversioneAccelerazione(da, a)
        ' The factor is raised to esp. Example: (m/s²)² to (cm/s²)² with esp = 2 uses 100^2 =
        ' 10000, so 3 becomes 30000.
        Return (fattore ^ esp) * misura
    End Function
#End Region

End Module
