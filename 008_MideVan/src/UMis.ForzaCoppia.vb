' Converts force and torque measurements between units by looking up a fixed multiplier in two
' nested Select Case tables, one for UnitaForza and one for UnitaCoppia. In each table the outer
' case picks the source unit and the inner case the target, and the entry is the number a value in
' the source unit is multiplied by to express it in the target unit. The Converti, ConvertiInverso
' and ConvertiPotenza functions for each kind hold no state of their own. Each calls the matching
' factor function once, then multiplies the measure by that factor, by the factor for the reverse
' direction, or by the factor raised to a power. A unit with no row or column in the table raises
' ErrDatoInadattoException instead of returning a value.
Partial Public Module UMis

    '---------------------------- Accelerazione gravità ----------------------------------------

    '------------------------------ Unità di forza ---------------------------------------------


    Public Function FattoreConversioneForza(ByVal da As UnitaForza, ByVal a As UnitaForza) As Double
        ' Every branch below either assigns rit or throws, so the default value 0 of this Double
        ' is never returned.
        Dim rit As Double

        ' The outer Select picks the row for the source unit and each inner Select picks the
        ' column for the target unit. Adding a unit to UnitaForza therefore needs a new outer case
        ' and a new inner case in every existing row, or conversions involving it fall into a Case
        ' Else and throw.
        Select Case da
            ' In this row the entries are how many of each target unit make up one tonne-force,
            ' for example 1000 kilogram-force or 1000000 gram-force.
            Case UnitaForza.TonnellataForza
                Select Case a
                    Case UnitaForza.TonnellataForza
                        rit = 1
                    Case UnitaForza.KiloGrammoForza
                        rit = 1000
                    Case UnitaForza.GrammoForza
                        rit = 1000000
                    Case UnitaForza.MegaNewton
                        rit = 0.00980665
                    Case UnitaForza.KiloNewton
                        ' Unlike the other entries, this one reads the shared AccGravita value
                        ' instead of a literal. Changing that value therefore changes tonne-force
                        ' to kilonewton conversions, and nothing else in this row.
                        rit = AccGravita
                    Case UnitaForza.DecaNewton
                        rit = 980.665
                    Case UnitaForza.Newton
                        rit = 9806.65
                    Case UnitaForza.OunceForce
                        rit = 35273.96198068673
                    Case UnitaForza.PoundForce
                        rit = 2204.622621848776
                    ' This is reached when the target is a UnitaForza value with no column in this
                    ' row, for instance an integer cast to the enum. The caller gets
                    ' ErrDatoInadattoException rather than a zero factor.
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' For a kilogram-force source, the Newton entry 9.80665 turns 10 kgf into 98.0665 N.
            Case UnitaForza.KiloGrammoForza
                Select Case a
                    Case UnitaForza.TonnellataForza
                        ' Evaluates to 0.001, since one kilogram-force is a thousandth of a
                        ' tonne-force.
                        rit = 1000 / 1000000
                    Case UnitaForza.KiloGrammoForza
                        rit = 1
                    Case UnitaForza.GrammoForza
                        rit = 1000
                    Case UnitaForza.MegaNewton
                        rit = 9.806649999999999E-06
                    Case UnitaForza.KiloNewton
                        rit = 0.00980665
                    Case UnitaForza.DecaNewton
                        rit = 0.9806649999999999
                    Case UnitaForza.Newton
                        rit = 9.80665
                    Case UnitaForza.OunceForce
                        rit = 35.27396198068672
                    Case UnitaForza.PoundForce
                        rit = 2.2046226218487757
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' The gram-force row is the kilogram-force row divided by 1000, for example 0.00980665
            ' N per gf against 9.80665 N per kgf.
            Case UnitaForza.GrammoForza
                Select Case a
                    Case UnitaForza.TonnellataForza
                        rit = 0.000001
                    Case UnitaForza.KiloGrammoForza
                        rit = 1 / 1000
                    Case UnitaForza.GrammoForza
                        ' Evaluates to exactly 1, which makes it the identity entry like the other
                        ' diagonal cells.
                        rit = 1000 / 1000
                    Case UnitaForza.MegaNewton
                        rit = 9.806649999999999E-09
                    Case UnitaForza.KiloNewton
                        rit = 9.806649999999999E-06
                    Case UnitaForza.DecaNewton
                        rit = 0.000980665
                    Case UnitaForza.Newton
                        rit = 0.00980665
                    Case UnitaForza.OunceForce
                        rit = 0.035273961980686726
                    Case UnitaForza.PoundForce
                        rit = 0.002204622621848776
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' In this row the newton-based targets are plain powers of ten; only the gravitational
            ' and imperial targets carry long decimal literals.
            Case UnitaForza.MegaNewton
                Select Case a
                    Case UnitaForza.TonnellataForza
                        rit = 101.97162129779284
                    Case UnitaForza.KiloGrammoForza
                        rit = 101971.62129779284
                    Case UnitaForza.GrammoForza
                        rit = 101971621.29779284
                    Case UnitaForza.MegaNewton
                        rit = 1
                    Case UnitaForza.KiloNewton
                        rit = 1000
                    Case UnitaForza.DecaNewton
                        rit = 100000
                    Case UnitaForza.Newton
                        rit = 1000000
                    Case UnitaForza.OunceForce
                        rit = 3596943.0927673294
                    Case UnitaForza.PoundForce
                        rit = 224808.9430997105
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaForza.KiloNewton
                Select Case a
                    Case UnitaForza.TonnellataForza
                        rit = 0.10197162129779283
                    Case UnitaForza.KiloGrammoForza
                        rit = 101.97162129779284
                    Case UnitaForza.GrammoForza
                        rit = 101971.62129779284
                    Case UnitaForza.MegaNewton
                        rit = 1 / 1000
                    Case UnitaForza.KiloNewton
                        rit = 1
                    Case UnitaForza.DecaNewton
                        rit = 100
                    Case UnitaForza.Newton
                        rit = 1000
                    Case UnitaForza.OunceForce
                        rit = 3596.9430927673293
                    Case UnitaForza.PoundForce
                        rit = 224.8089430997105
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaForza.DecaNewton
                Select Case a
                    Case UnitaForza.TonnellataForza
                        rit = 0.0010197162129779284
                    Case UnitaForza.KiloGrammoForza
                        rit = 1.0197162129779282
                    Case UnitaForza.GrammoForza
                        rit = 1019.7162129779283
                    Case UnitaForza.MegaNewton
                        rit = 1 / 100000
                    Case UnitaForza.KiloNewton
                        rit = 0.01
                    Case UnitaForza.DecaNewton
                        rit = 1
                    Case UnitaForza.Newton
                        rit = 10
                    Case UnitaForza.OunceForce
                        rit = 35.969430927673294
                    Case UnitaForza.PoundForce
                        rit = 2.248089430997105
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' For a Newton source, 500 N becomes 500 × 0.10197162129779283 ≈ 50.986 kgf.
            Case UnitaForza.Newton
                Select Case a
                    Case UnitaForza.TonnellataForza
                        rit = 0.00010197162129779284
                    Case UnitaForza.KiloGrammoForza
                        rit = 0.10197162129779283
                    Case UnitaForza.GrammoForza
                        rit = 101.97162129779284
                    Case UnitaForza.MegaNewton
                        rit = 1 / 1000000
                    Case UnitaForza.KiloNewton
                        rit = 1 / 1000
                    Case UnitaForza.DecaNewton
                        rit = 1 / 10
                    Case UnitaForza.Newton
                        rit = 1
                    Case UnitaForza.OunceForce
                        rit = 3.5969430927673294
                    Case UnitaForza.PoundForce
                        rit = 0.2248089430997105
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' In the imperial rows, the ounce-to-pound entry is exactly 1/16 and the
            ' pound-to-ounce entry is exactly 16, so conversions between these two units lose
            ' nothing to rounding.
            Case UnitaForza.OunceForce
                Select Case a
                    Case UnitaForza.TonnellataForza
                        rit = 0.0000283495231
                    Case UnitaForza.KiloGrammoForza
                        rit = 0.0283495231
                    Case UnitaForza.GrammoForza
                        rit = 28.3495231
                    Case UnitaForza.MegaNewton
                        rit = 2.78013850708615E-07
                    Case UnitaForza.KiloNewton
                        rit = 0.000278013850708615
                    Case UnitaForza.DecaNewton
                        rit = 0.0278013850708615
                    Case UnitaForza.Newton
                        rit = 0.27801385070861495
                    Case UnitaForza.OunceForce
                        rit = 1
                    Case UnitaForza.PoundForce
                        rit = 0.0625
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' For a pound-force source, 2 lbf becomes 2 × 4.4482216152605 = 8.896443230521 N.
            Case UnitaForza.PoundForce
                Select Case a
                    Case UnitaForza.TonnellataForza
                        rit = 0.00045359237
                    Case UnitaForza.KiloGrammoForza
                        rit = 0.45359237
                    Case UnitaForza.GrammoForza
                        rit = 453.59237
                    Case UnitaForza.MegaNewton
                        rit = 0.0000044482216152605
                    Case UnitaForza.KiloNewton
                        rit = 0.004448221615260499
                    Case UnitaForza.DecaNewton
                        rit = 0.4448221615260499
                    Case UnitaForza.Newton
                        rit = 4.4482216152605
                    Case UnitaForza.OunceForce
                        rit = 16
                    Case UnitaForza.PoundForce
                        rit = 1
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' This is reached when the source is a UnitaForza value with no row here. It throws
            ' the same exception as the inner Case Else branches, so callers cannot tell from the
            ' exception which side was unknown.
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select


        ' The value returned is a pure multiplier with no offset, so converting zero always gives
        ' zero and the sign of the measure is kept.
        Return rit
    End Function

    ''' <summary>
    ''' Converts a measure expressed in unit da into unit a. For example, ConvertiForza(3,
    ''' KiloNewton, Newton) looks up 1000 and returns 3000.
    ''' </summary>
    Public Function ConvertiForza(ByVal misura As Double, ByVal da As UnitaForza, ByVal a As UnitaForza) As Double
        Dim rit As Double

        ' Any unknown unit makes the lookup throw, so the multiplication below only runs with a
        ' factor from the table.
        rit = FattoreConversioneForza(da, a)

        Return rit * misura
    End Function


    ''' <summary>
    ''' Converts a measure that is already expressed in unit a back into unit da. It does this with
    ''' the reverse table entry, so ConvertiInversoForza(3000, KiloNewton, Newton) looks up the
    ''' Newton-to-KiloNewton factor 1/1000 and returns 3.
    ''' </summary>
    Public Function ConvertiInversoForza(ByVal misura As Double, ByVal da As UnitaForza, ByVal a As UnitaForza) As Double
        Dim rit As Double

        ' The arguments are swapped on purpose. The reverse cell is a separate literal, not 1
        ' divided by the forward cell, so results match a true inverse only to the precision of
        ' the two literals.
        rit = FattoreConversioneForza(a, da)

        Return rit * misura
    End Function


    ''' <summary>
    ''' Converts a quantity in which the force unit appears raised to the power esp. The unit factor
    ''' is scaled by that exponent before it is applied to the measure.
    ''' </summary>
    Public Function ConvertiPotenzaForza(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaForza, ByVal a As UnitaForza) As Double
        Dim rit As Double

        rit = FattoreConversioneForza(da, a)

        ' With esp = 2 and KiloNewton to Newton, the factor is 1000 ^ 2 = 1000000, so 3 becomes
        ' 3000000. With esp = -1 and Newton to KiloNewton, (1/1000) ^ -1 = 1000, so a value of 5
        ' per newton becomes 5000 per kilonewton. With esp = 0 the measure is returned unchanged.
        Return (rit ^ esp) * misura
    End Function

    '--------------------------------- Unità di coppia ---------------------------------------------

    Public Function FattoreConversioneCoppia(ByVal da As UnitaCoppia, ByVal a As UnitaCoppia) As Double
        ' As in the force table, every branch either assigns rit or throws, so the default 0 is
        ' never returned.
        Dim rit As Double

        ' The torque table works the same way as the force table: the outer case is the source
        ' unit and the inner case is the target. A new UnitaCoppia member needs a row and a column
        ' in every row.
        Select Case da
            Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                Select Case a
                    Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                        rit = 1
                    Case UnitaCoppia.KiloGrammoForzaPerMetro
                        ' This row treats one unit as a hundredth of the metre-based one.
                        ' Converting 250 KiloGrammoForzaPerCentimetro to KiloGrammoForzaPerMetro
                        ' gives 250 × 1/100 = 2.5.
                        rit = 1 / 100
                    Case UnitaCoppia.TonnellataForzaPerMetro
                        rit = 1 / 100000
                    Case UnitaCoppia.KiloNewtonPerMetro
                        rit = 0.0000980665
                    Case UnitaCoppia.DecaNewtonPerCentimetro
                        rit = 0.9806649999999999
                    Case UnitaCoppia.DecaNewtonPerMetro
                        rit = 0.00980665
                    Case UnitaCoppia.NewtonPerMetro
                        rit = 0.0980665
                    Case UnitaCoppia.PoundForcePerInch
                        rit = 0.8679651425198763
                    Case UnitaCoppia.PoundForcePerFoot
                        rit = 0.0723301146432317
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' The entries here are the KiloGrammoForzaPerCentimetro row multiplied by 100. For
            ' example, 50 of this unit becomes 50 × 9.80665 = 490.3325 NewtonPerMetro.
            Case UnitaCoppia.KiloGrammoForzaPerMetro
                Select Case a
                    Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                        rit = 100
                    Case UnitaCoppia.KiloGrammoForzaPerMetro
                        rit = 1
                    Case UnitaCoppia.TonnellataForzaPerMetro
                        rit = 1 / 1000
                    Case UnitaCoppia.KiloNewtonPerMetro
                        rit = 0.00980665
                    Case UnitaCoppia.DecaNewtonPerCentimetro
                        rit = 98.06649999999999
                    Case UnitaCoppia.DecaNewtonPerMetro
                        rit = 0.9806649999999999
                    Case UnitaCoppia.NewtonPerMetro
                        rit = 9.80665
                    Case UnitaCoppia.PoundForcePerInch
                        rit = 86.79651425198763
                    Case UnitaCoppia.PoundForcePerFoot
                        rit = 7.233011464323171
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' In this row the entries are the KiloGrammoForzaPerMetro row multiplied by 1000,
            ' which matches the 1/1000 entry going the other way.
            Case UnitaCoppia.TonnellataForzaPerMetro
                Select Case a
                    Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                        rit = 100000
                    Case UnitaCoppia.KiloGrammoForzaPerMetro
                        rit = 1000
                    Case UnitaCoppia.TonnellataForzaPerMetro
                        rit = 1
                    Case UnitaCoppia.KiloNewtonPerMetro
                        rit = 9.80665
                    Case UnitaCoppia.DecaNewtonPerCentimetro
                        rit = 98066.5
                    Case UnitaCoppia.DecaNewtonPerMetro
                        rit = 980.665
                    Case UnitaCoppia.NewtonPerMetro
                        rit = 9806.65
                    Case UnitaCoppia.PoundForcePerInch
                        rit = 86796.51425198764
                    Case UnitaCoppia.PoundForcePerFoot
                        rit = 7233.011464323172
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' The newton-based targets in this row are powers of ten. The PoundForcePerInch and
            ' PoundForcePerFoot entries keep the 12 to 1 ratio of the imperial rows: 8850.78… /
            ' 737.56… ≈ 12.
            Case UnitaCoppia.KiloNewtonPerMetro
                Select Case a
                    Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                        rit = 10197.162129779283
                    Case UnitaCoppia.KiloGrammoForzaPerMetro
                        rit = 101.97162129779284
                    Case UnitaCoppia.TonnellataForzaPerMetro
                        rit = 0.10197162129779283
                    Case UnitaCoppia.KiloNewtonPerMetro
                        rit = 1
                    Case UnitaCoppia.DecaNewtonPerCentimetro
                        rit = 10000
                    Case UnitaCoppia.DecaNewtonPerMetro
                        rit = 100
                    Case UnitaCoppia.NewtonPerMetro
                        rit = 1000
                    Case UnitaCoppia.PoundForcePerInch
                        rit = 8850.781281272162
                    Case UnitaCoppia.PoundForcePerFoot
                        rit = 737.5619058825564
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Here the KiloNewtonPerMetro factor is 0.0001, so 5000 of this unit gives 0.5
            ' KiloNewtonPerMetro.
            Case UnitaCoppia.DecaNewtonPerCentimetro
                Select Case a
                    Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                        rit = 1.0197162129779282
                    Case UnitaCoppia.KiloGrammoForzaPerMetro
                        rit = 0.010197162129779284
                    Case UnitaCoppia.TonnellataForzaPerMetro
                        rit = 0.000010197162129779284
                    Case UnitaCoppia.KiloNewtonPerMetro
                        rit = 0.0001
                    Case UnitaCoppia.DecaNewtonPerCentimetro
                        rit = 1
                    Case UnitaCoppia.DecaNewtonPerMetro
                        rit = 0.01
                    Case UnitaCoppia.NewtonPerMetro
                        rit = 0.1
                    Case UnitaCoppia.PoundForcePerInch
                        rit = 0.8850781281272162
                    Case UnitaCoppia.PoundForcePerFoot
                        rit = 0.07375619058825564
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' The entries in this row are the DecaNewtonPerCentimetro row multiplied by 100,
            ' consistent with the 100 and 0.01 cross entries between the two units.
            Case UnitaCoppia.DecaNewtonPerMetro
                Select Case a
                    Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                        rit = 101.97162129779284
                    Case UnitaCoppia.KiloGrammoForzaPerMetro
                        rit = 1.0197162129779282
                    Case UnitaCoppia.TonnellataForzaPerMetro
                        rit = 0.0010197162129779284
                    Case UnitaCoppia.KiloNewtonPerMetro
                        rit = 0.01
                    Case UnitaCoppia.DecaNewtonPerCentimetro
                        rit = 100
                    Case UnitaCoppia.DecaNewtonPerMetro
                        rit = 1
                    Case UnitaCoppia.NewtonPerMetro
                        rit = 10
                    Case UnitaCoppia.PoundForcePerInch
                        rit = 88.50781281272162
                    Case UnitaCoppia.PoundForcePerFoot
                        rit = 7.375619058825564
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' For a NewtonPerMetro source, 100 becomes 100 × 0.7375619058825564 ≈ 73.756
            ' PoundForcePerFoot.
            Case UnitaCoppia.NewtonPerMetro
                Select Case a
                    Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                        rit = 10.197162129779283
                    Case UnitaCoppia.KiloGrammoForzaPerMetro
                        rit = 0.10197162129779283
                    Case UnitaCoppia.TonnellataForzaPerMetro
                        rit = 0.00010197162129779284
                    Case UnitaCoppia.KiloNewtonPerMetro
                        rit = 0.001
                    Case UnitaCoppia.DecaNewtonPerCentimetro
                        rit = 10
                    Case UnitaCoppia.DecaNewtonPerMetro
                        rit = 0.1
                    Case UnitaCoppia.NewtonPerMetro
                        rit = 1
                    Case UnitaCoppia.PoundForcePerInch
                        rit = 8.850781281272162
                    Case UnitaCoppia.PoundForcePerFoot
                        rit = 0.7375619058825564
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' The gravitational entries in this row are short literals such as 1.15212. They carry
            ' fewer digits than the newton-based entries beside them, so round trips through
            ' kilogram-force units are less exact than those through newton units.
            Case UnitaCoppia.PoundForcePerInch
                Select Case a
                    Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                        rit = 1.15212
                    Case UnitaCoppia.KiloGrammoForzaPerMetro
                        rit = 0.0115212
                    Case UnitaCoppia.TonnellataForzaPerMetro
                        rit = 0.0000115212
                    Case UnitaCoppia.KiloNewtonPerMetro
                        rit = 0.00011298437598
                    Case UnitaCoppia.DecaNewtonPerCentimetro
                        rit = 1.1298437598
                    Case UnitaCoppia.DecaNewtonPerMetro
                        rit = 0.011298437597999998
                    Case UnitaCoppia.NewtonPerMetro
                        rit = 0.11298437598
                    Case UnitaCoppia.PoundForcePerInch
                        rit = 1
                    Case UnitaCoppia.PoundForcePerFoot
                        ' The PoundForcePerInch and PoundForcePerFoot cells are exact ratios: 24
                        ' PoundForcePerInch becomes 24 × 1/12 = 2 PoundForcePerFoot.
                        rit = 1 / 12
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' In this row each entry is the matching PoundForcePerInch entry multiplied by 12. For
            ' example, 0.11298437598 × 12 ≈ 1.35581 for NewtonPerMetro.
            Case UnitaCoppia.PoundForcePerFoot
                Select Case a
                    Case UnitaCoppia.KiloGrammoForzaPerCentimetro
                        rit = 13.8255
                    Case UnitaCoppia.KiloGrammoForzaPerMetro
                        rit = 0.138255
                    Case UnitaCoppia.TonnellataForzaPerMetro
                        rit = 0.000138255
                    Case UnitaCoppia.KiloNewtonPerMetro
                        rit = 0.0013558183957499998
                    Case UnitaCoppia.DecaNewtonPerCentimetro
                        rit = 13.558183957499999
                    Case UnitaCoppia.DecaNewtonPerMetro
                        rit = 0.13558183957499997
                    Case UnitaCoppia.NewtonPerMetro
                        rit = 1.3558183957499998
                    Case UnitaCoppia.PoundForcePerInch
                        ' Inverse of the 1/12 entry above, so 3 PoundForcePerFoot becomes 36
                        ' PoundForcePerInch.
                        rit = 12
                    Case UnitaCoppia.PoundForcePerFoot
                        rit = 1
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' This is reached when the source is a UnitaCoppia value with no row here. It throws
            ' the same message as the inner branches.
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
        ' As with force, the factor is a pure multiplier, so zero and negative torques keep their
        ' value at zero and their sign.
        Return rit
    End Function

    ''' <summary>
    ''' Converts a torque from unit da to unit a. For example, ConvertiCoppia(2, KiloNewtonPerMetro,
    ''' NewtonPerMetro) returns 2 × 1000 = 2000.
    ''' </summary>
    Public Function ConvertiCoppia(ByVal misura As Double, ByVal da As UnitaCoppia, ByVal a As UnitaCoppia) As Double
        Dim rit As Double

        rit = FattoreConversioneCoppia(da, a)

        Return rit * misura
    End Function


    ''' <summary>
    ''' Converts a torque expressed in unit a back into unit da.
    ''' </summary>
    Public Function ConvertiInversoCoppia(ByVal misura As Double, ByVal da As UnitaCoppia, ByVal a As UnitaCoppia) As Double
        Dim rit As Double

        ' The swapped arguments select the reverse cell. ConvertiInversoCoppia(36,
        ' PoundForcePerFoot, PoundForcePerInch) reads the PoundForcePerInch-to-PoundForcePerFoot
        ' entry 1/12 and returns 3.
        rit = FattoreConversioneCoppia(a, da)

        Return rit * misura
    End Function


    ''' <summary>
    ''' Converts a quantity in which the torque unit appears raised to the power esp, for example a
    ''' per-torque value when esp is -1.
    ''' </summary>
    Public Function ConvertiPotenzaCoppia(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaCoppia, ByVal a As UnitaCoppia) As Double
        Dim rit As Double

        rit = FattoreConversioneCoppia(da, a)

        ' With esp = -1 and PoundForcePerInch to PoundForcePerFoot, (1/12) ^ -1 = 12, so a value
        ' of 2 per PoundForcePerInch becomes 24 per PoundForcePerFoot.
        Return (rit ^ esp) * misura
    End Function

End Module
