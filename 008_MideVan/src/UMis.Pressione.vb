' Converts pressure values among the sixteen UnitaPressione units listed in a fixed two-level
' table of multiplication factors. FattoreConversionePressione holds every factor: the outer
' Select picks the source unit, the inner Select picks the target unit, and the returned number is
' what one source unit equals in the target unit. ConvertiPressione multiplies a measure by that
' factor. ConvertiInversoPressione looks the pair up with the two units swapped.
' ConvertiPotenzaPressione raises the factor to an exponent first, for quantities whose unit
' contains a power of pressure. The functions keep no state between calls, and AccGravita, read by
' three table entries, is the only value they take from outside.
Partial Public Module UMis

#Region "Unità di misura della pressione"

    ''' <summary>
    ''' Restituisce il fattore di conversione tra due unità di misura della pressione.
    ''' </summary>
    ''' <param name="da">Unità di misura da convertire.</param>
    ''' <param name="a">Unità di misura di arrivo.</param>
    Public Function FattoreConversionePressione(ByVal da As UnitaPressione, ByVal a As UnitaPressione) As Double
        ' The result is a multiplier m with value in a = value in da × m: da = Bar and a = Pascal
        ' give 100000, so 2.5 bar becomes 250000 Pa. The two directions of each pair are written
        ' out as separate literals rather than computed as reciprocals. Editing one entry
        ' therefore leaves its mirror unchanged, and a forward factor times its reverse need not
        ' come out as exactly 1 in floating point.
        Select Case da
            ' Each source-unit block lists the same sixteen targets in the same order and ends
            ' with its own Case Else. Adding a unit means one new case in every inner Select plus
            ' a new outer block; any pair left out throws instead of returning a number.
            Case UnitaPressione.TonnellataForzaAlMetro2
                ' Each target value can match at most one Case, so the order of the cases only
                ' affects readability, not the factor returned.
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        ' Every unit paired with itself returns exactly 1, so converting to the
                        ' same unit returns the measure unchanged.
                        Return 1
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        ' With 3 tonne-force per square metre as the measure, target
                        ' KiloGrammoForzaAlCentimetro2 gives 3 × 0.1 = 0.3 and target
                        ' KiloGrammoForzaAlMetro2 gives 3 × 1000 = 3000.
                        Return 0.1
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 1000
                    Case UnitaPressione.KiloNewtonAlMetro2
                        ' This entry and the KiloPascal entry of the same row return AccGravita
                        ' instead of a literal, while the Pascal entry beside them is the fixed
                        ' literal 9806.65. A change to AccGravita moves these two entries but
                        ' neither their neighbours nor the reverse entries in the
                        ' KiloNewtonAlMetro2 and KiloPascal rows.
                        Return AccGravita
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.000980665
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 0.0980665
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 980.665
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.00980665
                    Case UnitaPressione.GigaPascal
                        Return 9.806649999999999E-06
                    Case UnitaPressione.MegaPascal
                        Return 0.00980665
                    Case UnitaPressione.KiloPascal
                        ' Reads the same AccGravita value as the KiloNewtonAlMetro2 entry above,
                        ' keeping the two targets equal in this row as they are in every other
                        ' row.
                        Return AccGravita
                    Case UnitaPressione.Pascal
                        Return 9806.65
                    Case UnitaPressione.Bar
                        Return 0.0980665
                    Case UnitaPressione.Atmosfera
                        Return 0.09678410098355775
                    Case UnitaPressione.PoundForceAlInch2
                        Return 1.422334333421122
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 204.81614514877802
                    ' An enumeration value with no case here, such as an integer cast to
                    ' UnitaPressione outside the listed members, lands in this branch and raises
                    ' ErrDatoInadattoException; no default factor is ever returned.
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' In the kilogram-force per square centimetre row, each literal is ten times the
            ' matching literal of the tonne-force row above, for example 98066.5 Pa against
            ' 9806.65 Pa. That agrees with the factor 10 toward TonnellataForzaAlMetro2.
            Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 10
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 1
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 10000
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 98.06649999999999
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.00980665
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 0.980665
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 9806.65
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.0980665
                    Case UnitaPressione.GigaPascal
                        Return 0.0000980665
                    Case UnitaPressione.MegaPascal
                        Return 0.0980665
                    Case UnitaPressione.KiloPascal
                        Return 98.06649999999999
                    Case UnitaPressione.Pascal
                        Return 98066.5
                    Case UnitaPressione.Bar
                        Return 0.980665
                    Case UnitaPressione.Atmosfera
                        Return 0.9678410098355776
                    Case UnitaPressione.PoundForceAlInch2
                        Return 14.223343334211222
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 2048.16145148778
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' In the kilogram-force per square metre row, each literal is one ten-thousandth of
            ' the row above. For example, 5000 kgf/m² with target KiloGrammoForzaAlCentimetro2
            ' becomes 5000 × 0.0001 = 0.5.
            Case UnitaPressione.KiloGrammoForzaAlMetro2
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 0.001
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 0.0001
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 1
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 0.00980665
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 9.806649999999999E-07
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 0.0000980665
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 0.980665
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 9.806649999999999E-06
                    Case UnitaPressione.GigaPascal
                        Return 0.00000000980665
                    Case UnitaPressione.MegaPascal
                        Return 9.806649999999999E-06
                    Case UnitaPressione.KiloPascal
                        Return 0.00980665
                    Case UnitaPressione.Pascal
                        ' The Pascal target reads AccGravita, so a measure in kilogram-force per
                        ' square metre is multiplied by that value to give pascals. The KiloPascal
                        ' entry two lines above is a fixed literal and does not follow AccGravita.
                        Return AccGravita
                    Case UnitaPressione.Bar
                        Return 0.0000980665
                    Case UnitaPressione.Atmosfera
                        Return 9.678410098355777E-05
                    Case UnitaPressione.PoundForceAlInch2
                        Return 0.0014223343334211222
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 0.20481614514877805
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' This row holds the same sixteen numbers as the KiloPascal row, and in every row the
            ' KiloNewtonAlMetro2 and KiloPascal columns also agree, so the two units convert into
            ' each other at exactly 1. Keeping that equality means editing both rows and both
            ' columns together.
            Case UnitaPressione.KiloNewtonAlMetro2
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 0.10197162129779283
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 0.010197162129779284
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 101.97162129779284
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 1
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.0001
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 0.01
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 100
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.001
                    Case UnitaPressione.GigaPascal
                        Return 0.000001
                    Case UnitaPressione.MegaPascal
                        Return 0.001
                    Case UnitaPressione.KiloPascal
                        Return 1
                    Case UnitaPressione.Pascal
                        Return 1000
                    Case UnitaPressione.Bar
                        Return 0.01
                    Case UnitaPressione.Atmosfera
                        Return 0.00986923169314269
                    Case UnitaPressione.PoundForceAlInch2
                        Return 0.14503773800646727
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 20.88543438878496
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' By these literals one decanewton per square millimetre is 10 N/mm², 10 MPa and
            ' 10000000 Pa. For example, 0.25 daN/mm² with target Bar becomes 0.25 × 100 = 25.
            Case UnitaPressione.DecaNewtonAlMillimetro2
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 1019.7162129779283
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 101.97162129779284
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 1019716.2129779283
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 10000
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 1
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 100
                    Case UnitaPressione.DecaNewtonAlMetro2
                        ' One square millimetre is a millionth of a square metre, so the same
                        ' force spread per square metre gives a number 1000000 times larger.
                        Return 1000000
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 10
                    Case UnitaPressione.GigaPascal
                        Return 0.01
                    Case UnitaPressione.MegaPascal
                        Return 10
                    Case UnitaPressione.KiloPascal
                        Return 10000
                    Case UnitaPressione.Pascal
                        Return 10000000
                    Case UnitaPressione.Bar
                        Return 100
                    Case UnitaPressione.Atmosfera
                        Return 98.6923169314269
                    Case UnitaPressione.PoundForceAlInch2
                        Return 1450.3773800646727
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 208854.34388784962
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' This row matches the Bar row except for the last digit of the pound-force per square
            ' inch factor (…728 here, …726 there). DecaNewtonAlCentimetro2 and Bar convert into
            ' each other at exactly 1 in both directions.
            Case UnitaPressione.DecaNewtonAlCentimetro2
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 10.197162129779283
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 1.0197162129779282
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 10197.162129779283
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 100
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.01
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 1
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 10000
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.1
                    Case UnitaPressione.GigaPascal
                        Return 0.0001
                    Case UnitaPressione.MegaPascal
                        Return 0.1
                    Case UnitaPressione.KiloPascal
                        Return 100
                    Case UnitaPressione.Pascal
                        Return 100000
                    Case UnitaPressione.Bar
                        Return 1
                    Case UnitaPressione.Atmosfera
                        Return 0.9869231693142689
                    Case UnitaPressione.PoundForceAlInch2
                        Return 14.503773800646728
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 2088.543438878496
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Each literal is one ten-thousandth of the decanewton per square centimetre row. For
            ' example, 250 daN/m² with target Pascal becomes 250 × 10 = 2500.
            Case UnitaPressione.DecaNewtonAlMetro2
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 0.0010197162129779282
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 0.00010197162129779283
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 1.0197162129779282
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 0.01
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.000001
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 0.0001
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 1
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.00001
                    Case UnitaPressione.GigaPascal
                        Return 0.00000001
                    Case UnitaPressione.MegaPascal
                        Return 0.00001
                    Case UnitaPressione.KiloPascal
                        Return 0.01
                    Case UnitaPressione.Pascal
                        Return 10
                    Case UnitaPressione.Bar
                        Return 0.0001
                    Case UnitaPressione.Atmosfera
                        Return 9.86923169314269E-05
                    Case UnitaPressione.PoundForceAlInch2
                        Return 0.0014503773800646727
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 0.20885434388784963
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' This row is identical to the MegaPascal row, and the NewtonAlMillimetro2 and
            ' MegaPascal columns match in every row, so the pair converts at exactly 1 in both
            ' directions.
            Case UnitaPressione.NewtonAlMillimetro2
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 101.97162129779284
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 10.197162129779283
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 101971.62129779284
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 1000
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.1
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 10
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 100000
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 1
                    Case UnitaPressione.GigaPascal
                        Return 0.001
                    Case UnitaPressione.MegaPascal
                        Return 1
                    Case UnitaPressione.KiloPascal
                        Return 1000
                    Case UnitaPressione.Pascal
                        Return 1000000
                    Case UnitaPressione.Bar
                        Return 10
                    Case UnitaPressione.Atmosfera
                        Return 9.86923169314269
                    Case UnitaPressione.PoundForceAlInch2
                        Return 145.0377380064673
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 20885.43438878496
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Each entry is 1000 times the matching MegaPascal entry, for example 101971.62…
            ' against 101.97… tonne-force per square metre. 0.2 GPa becomes 200 MPa or 200000000
            ' Pa.
            Case UnitaPressione.GigaPascal
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 101971.62129779284
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 10197.162129779283
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 101971621.29779284
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 1000000
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 100
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 10000
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 100000000
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 1000
                    Case UnitaPressione.GigaPascal
                        Return 1
                    Case UnitaPressione.MegaPascal
                        Return 1000
                    Case UnitaPressione.KiloPascal
                        Return 1000000
                    Case UnitaPressione.Pascal
                        Return 1000000000
                    Case UnitaPressione.Bar
                        Return 10000
                    Case UnitaPressione.Atmosfera
                        Return 9869.23169314269
                    Case UnitaPressione.PoundForceAlInch2
                        Return 145037.7380064673
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 20885434.38878496
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' For example, 235 MPa with target KiloGrammoForzaAlCentimetro2 becomes 235 ×
            ' 10.197162129779283, about 2396.33.
            Case UnitaPressione.MegaPascal
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 101.97162129779284
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 10.197162129779283
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 101971.62129779284
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 1000
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.1
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 10
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 100000
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 1
                    Case UnitaPressione.GigaPascal
                        Return 0.001
                    Case UnitaPressione.MegaPascal
                        Return 1
                    Case UnitaPressione.KiloPascal
                        Return 1000
                    Case UnitaPressione.Pascal
                        Return 1000000
                    Case UnitaPressione.Bar
                        Return 10
                    Case UnitaPressione.Atmosfera
                        Return 9.86923169314269
                    Case UnitaPressione.PoundForceAlInch2
                        Return 145.0377380064673
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 20885.43438878496
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' This row repeats the KiloNewtonAlMetro2 row. Converting 101.325 kPa to Atmosfera
            ' gives 101.325 × 0.00986923169314269, about 0.9999999 and just under 1.
            Case UnitaPressione.KiloPascal
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 0.10197162129779283
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 0.010197162129779284
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 101.97162129779284
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 1
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.0001
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 0.01
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 100
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.001
                    Case UnitaPressione.GigaPascal
                        Return 0.000001
                    Case UnitaPressione.MegaPascal
                        Return 0.001
                    Case UnitaPressione.KiloPascal
                        Return 1
                    Case UnitaPressione.Pascal
                        Return 1000
                    Case UnitaPressione.Bar
                        Return 0.01
                    Case UnitaPressione.Atmosfera
                        Return 0.00986923169314269
                    Case UnitaPressione.PoundForceAlInch2
                        Return 0.14503773800646727
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 20.88543438878496
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            ' Pascal factors are small, and their products carry floating-point rounding. For
            ' example, 250000 Pa with target Bar becomes 250000 × 0.00001, which is 2.5 up to the
            ' last bits.
            Case UnitaPressione.Pascal
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 0.00010197162129779284
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 1.0197162129779284E-05
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 0.10197162129779283
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 0.001
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.0000001
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 0.00001
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 0.1
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.000001
                    Case UnitaPressione.GigaPascal
                        Return 0.000000001
                    Case UnitaPressione.MegaPascal
                        Return 0.000001
                    Case UnitaPressione.KiloPascal
                        Return 0.001
                    Case UnitaPressione.Pascal
                        Return 1
                    Case UnitaPressione.Bar
                        Return 0.00001
                    Case UnitaPressione.Atmosfera
                        Return 9.86923169314269E-06
                    Case UnitaPressione.PoundForceAlInch2
                        Return 0.00014503773800646729
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 0.020885434388784964
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            ' For example, 1.5 bar with target PoundForceAlInch2 becomes 1.5 × 14.503773800646726,
            ' about 21.756.
            Case UnitaPressione.Bar
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 10.197162129779283
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 1.0197162129779282
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 10197.162129779283
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 100
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.01
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 1
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 10000
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.1
                    Case UnitaPressione.GigaPascal
                        Return 0.0001
                    Case UnitaPressione.MegaPascal
                        Return 0.1
                    Case UnitaPressione.KiloPascal
                        Return 100
                    Case UnitaPressione.Pascal
                        Return 100000
                    Case UnitaPressione.Bar
                        Return 1
                    Case UnitaPressione.Atmosfera
                        Return 0.9869231693142689
                    Case UnitaPressione.PoundForceAlInch2
                        Return 14.503773800646726
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 2088.543438878496
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' The newton-based entries of this row are decimal shifts of 101325.01 Pa per
            ' atmosphere. For example, 2 atm becomes 202.65002 kPa or 2.0265002 bar.
            Case UnitaPressione.Atmosfera
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 10.332275547715073
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 1.033227554771507
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 10332.275547715071
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 101.32501
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.010132501
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 1.0132501
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 10132.501
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.10132501
                    Case UnitaPressione.GigaPascal
                        Return 0.00010132501
                    Case UnitaPressione.MegaPascal
                        Return 0.10132501
                    Case UnitaPressione.KiloPascal
                        Return 101.32501
                    Case UnitaPressione.Pascal
                        Return 101325.01
                    Case UnitaPressione.Bar
                        Return 1.0132501
                    Case UnitaPressione.Atmosfera
                        Return 1
                    Case UnitaPressione.PoundForceAlInch2
                        Return 14.695950253882677
                    Case UnitaPressione.PoundForceAlFoot2
                        Return 2116.21684829798
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' One pound-force per square inch is 6894.757280035695 Pa here. The three
            ' kilogram-force entries are written with fewer digits (0.7030695783 and its decimal
            ' shifts) than the newton-based entries of the same row.
            Case UnitaPressione.PoundForceAlInch2
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 0.7030695783
                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 0.07030695783
                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 703.0695783
                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 6.894757280035695
                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.0006894757280035694
                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 0.06894757280035695
                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 689.4757280035694
                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.006894757280035694
                    Case UnitaPressione.GigaPascal
                        Return 6.8947572800356945E-06
                    Case UnitaPressione.MegaPascal
                        Return 0.006894757280035694
                    Case UnitaPressione.KiloPascal
                        Return 6.894757280035695
                    Case UnitaPressione.Pascal
                        Return 6894.757280035695
                    Case UnitaPressione.Bar
                        Return 0.06894757280035695
                    Case UnitaPressione.Atmosfera
                        Return 0.06804595706465456
                    Case UnitaPressione.PoundForceAlInch2
                        Return 1
                    Case UnitaPressione.PoundForceAlFoot2
                        ' The reverse row stores 0.006944444444444444 for the opposite direction.
                        ' For example, 2 psi becomes 288 psf, and 288 psf converts back to 2 up to
                        ' rounding.
                        Return 144
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' For example, 100 psf with target Pascal becomes 100 × 47.880258623539994, about
            ' 4788.03. The KiloPascal entry is the same value shifted by three decimal places.
            Case UnitaPressione.PoundForceAlFoot2
                Select Case a
                    Case UnitaPressione.TonnellataForzaAlMetro2
                        Return 0.0048824276

                    Case UnitaPressione.KiloGrammoForzaAlCentimetro2
                        Return 0.00048824276

                    Case UnitaPressione.KiloGrammoForzaAlMetro2
                        Return 4.8824276

                    Case UnitaPressione.KiloNewtonAlMetro2
                        Return 0.04788025862354

                    Case UnitaPressione.DecaNewtonAlMillimetro2
                        Return 0.000004788025862354

                    Case UnitaPressione.DecaNewtonAlCentimetro2
                        Return 0.0004788025862354

                    Case UnitaPressione.DecaNewtonAlMetro2
                        Return 4.788025862354

                    Case UnitaPressione.NewtonAlMillimetro2
                        Return 0.00004788025862354

                    Case UnitaPressione.GigaPascal
                        Return 0.00000004788025862354

                    Case UnitaPressione.MegaPascal
                        Return 0.00004788025862354

                    Case UnitaPressione.KiloPascal
                        Return 0.04788025862354

                    Case UnitaPressione.Pascal
                        Return 47.880258623539994

                    Case UnitaPressione.Bar
                        Return 0.0004788025862354

                    Case UnitaPressione.Atmosfera
                        Return 0.00047254136588330953

                    Case UnitaPressione.PoundForceAlInch2
                        ' This is 1/144 rounded to a Double. Converting 72 psf gives 0.5 psi up to
                        ' the last bits.
                        Return 0.006944444444444444

                    Case UnitaPressione.PoundForceAlFoot2
                        Return 1
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' An unknown source unit throws here before any target is examined, so the call fails
            ' even when a equals da.
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
    End Function

    ''' <summary>
    ''' Ricalcola una misura da un'unità di misura all'altra.
    ''' </summary>
    ''' <param name="misura">Misura espressa in <paramref name="da"/>.</param>
    ''' <param name="da">Unità di misura della misura.</param>
    ''' <param name="a">Unità di misura di destinazione.</param>
    ''' <returns>Misura espressa in <paramref name="a"/>.</returns>
    Public Function ConvertiPressione(ByVal misura As Double, ByVal da As UnitaPressione, ByVal a As UnitaPressione) As Double
        ' All three converters get their factor here, so an unknown unit in either argument raises
        ' ErrDatoInadattoException and no value is returned. For example, ConvertiPressione(3,
        ' Bar, KiloPascal) gives 100 × 3 = 300.
        Dim fattore As Double = FattoreConversionePressione(da, a)
        Return CDbl(fattore * misura)
    End Function

    ''' <summary>
    ''' Ricalcola una misura da un'unità di misura all'altra.
    ''' </summary>
    ''' <param name="misura">Misura espressa in <paramref name="a"/>.</param>
    ''' <param name="da">Unità di misura della misura.</param>
    ''' <param name="a">Unità di misura di destinazione.</param>
    ''' <returns>Misura espressa in <paramref name="da"/>.</returns>
    Public Function ConvertiInversoPressione(ByVal misura As Double, ByVal da As UnitaPressione, ByVal a As UnitaPressione) As Double
        ' The units are swapped, so misura is read as a value in a and the result is in da.
        ' ConvertiInversoPressione(2, KiloPascal, Bar) looks up Bar to KiloPascal = 100 and
        ' returns 200. The reverse table entry is used instead of dividing by the forward factor,
        ' so the result can differ in the last bits from misura divided by
        ' FattoreConversionePressione(da, a).
        Dim fattore As Double = FattoreConversionePressione(a, da)
        Return CDbl(fattore * misura)
    End Function

    ''' <summary>
    ''' Ricalcola una misura da un'unità di misura all'altra.
    ''' </summary>
    ''' <param name="misura">Misura espressa in <paramref name="da"/>.</param>
    ''' <param name="esp">Esponente dell'unità di misura.</param>
    ''' <param name="da">Unità di misura della misura.</param>
    ''' <param name="a">Unità di misura di destinazione.</param>
    ''' <returns>Misura espressa in <paramref name="a"/>.</returns>
    Public Function ConvertiPotenzaPressione(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaPressione, ByVal a As UnitaPressione) As Double
        ' For a unit holding pressure to a power, the factor is raised to esp. From Bar to
        ' KiloPascal with esp = 2, the factor is 100 ^ 2 = 10000, so 3 bar² becomes 30000 kPa².
        ' With esp = -1 the factor is 0.01, so 5 per bar becomes 0.05 per kilopascal. With esp = 0
        ' the factor is 1 and misura comes back unchanged.
        Dim fattore As Double = FattoreConversionePressione(da, a)
        ' Every literal factor in the table is positive, so a fractional esp also gives a real
        ' number. From Pascal to KiloPascal with esp = 0.5, the factor is 0.001 ^ 0.5, about
        ' 0.0316.
        Return CDbl((fattore ^ esp) * misura)
    End Function

#End Region

End Module
