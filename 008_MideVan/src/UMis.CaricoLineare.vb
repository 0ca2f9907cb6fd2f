' Converts linear-load values between the nine units handled here, using a fixed table of
' multipliers. FattoreConversioneCaricoLineare holds that table as a nested Select, keyed first by
' the source unit and then by the target unit. The three public converters all call it and differ
' only in how they use the factor. ConvertiCaricoLineare multiplies by the factor for (da, a),
' ConvertiInversoCaricoLineare by the factor for (a, da), and ConvertiPotenzaCaricoLineare by the
' factor raised to an exponent. No state is kept between calls, so they can be called in any
' order.
Partial Public Module UMis
#Region "Carico Lineare"

    ''' <summary>Fattore di conversione tra due unità di misura dello stesso tipo</summary>
    ''' <param name="da">Unità di misura originale</param>
    ''' <param name="a">Unità di misura verso cui effettuare la conversione</param>
    ''' <returns>Il fattore di conversione o moltiplicatore tra l'unità origininale e quella finite</returns>
    ''' <remarks>Si dovrà semplificativa solo moltiplicare per il fattore ritornato per ottenere la misura convertita</remarks>
    Public Function FattoreConversioneCaricoLineare(da As UnitaCaricoLineare, a As UnitaCaricoLineare) As Double
        ' The outer Select picks the source unit's row and the inner Select picks the target
        ' column, so a value expressed in da times the returned number gives the same load in a.
        ' For example, da = KiloGrammoForzaAlCentimetro and a = KiloGrammoForzaAlMetro returns
        ' 100, turning 3 kgf/cm into 300 kgf/m because each metre holds 100 centimetres. An enum
        ' value outside the nine handled here, as either argument, ends in
        ' ErrDatoInadattoException rather than a default factor.
        Select Case da
            ' Each same-unit pair returns exactly 1.0, and each pair of opposite cells should
            ' multiply to about 1. Here the factor to PoundForceAlInch is 5.599741089136414, and
            ' the PoundForceAlInch row returns 0.17857968503937008 back, whose product is 1 within
            ' rounding. When editing one cell, update its mirror in the target's row too.
            Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                Select Case a
                    Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                        Return 1.0
                    Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                        Return 100.0
                    Case UnitaCaricoLineare.TonnellataForzaAlMetro
                        Return 0.1
                    Case UnitaCaricoLineare.KiloNewtonAlMetro
                        Return 0.980665
                    ' KiloNewtonAlMetro and DecaNewtonAlCentimetro get the same factor in every
                    ' row, and their own rows are identical, since 10 N spread over 0.01 m equals
                    ' 1000 N per metre, so the two units are interchangeable in this table.
                    Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                        Return 0.980665
                    Case UnitaCaricoLineare.DecaNewtonAlMetro
                        Return 98.06649999999999
                    Case UnitaCaricoLineare.NewtonAlMetro
                        Return 980.665
                    Case UnitaCaricoLineare.PoundForceAlInch
                        Return 5.599741089136414
                    Case UnitaCaricoLineare.PoundForceAlFoot
                        Return 67.19689306963697
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                Select Case a
                    Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                        Return 0.01
                    Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                        Return 1.0
                    Case UnitaCaricoLineare.TonnellataForzaAlMetro
                        Return 0.001
                    Case UnitaCaricoLineare.KiloNewtonAlMetro
                        Return 0.00980665
                    Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                        Return 0.00980665
                    Case UnitaCaricoLineare.DecaNewtonAlMetro
                        Return 0.980665
                    Case UnitaCaricoLineare.NewtonAlMetro
                        ' This cell, and the tonne-force to kilonewton-per-metre and
                        ' decanewton-per-centimetre cells in the next row, return the AccGravita
                        ' constant instead of a literal. Their results therefore follow whatever
                        ' value that constant has, while neighbouring cells such as 0.980665 and
                        ' 9806.65 are fixed literals.
                        Return AccGravita
                    Case UnitaCaricoLineare.PoundForceAlInch
                        Return 0.05599741089136414
                    Case UnitaCaricoLineare.PoundForceAlFoot
                        Return 0.6719689306963698
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaCaricoLineare.TonnellataForzaAlMetro
                Select Case a
                    Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                        ' Moving to a unit with a shorter length base divides the factor by the
                        ' length ratio: tonne-force per metre to kilogram-force per metre is 1000,
                        ' and to kilogram-force per centimetre it drops by 100 to 10.
                        Return 10.0
                    Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                        Return 1000.0
                    Case UnitaCaricoLineare.TonnellataForzaAlMetro
                        Return 1.0
                    Case UnitaCaricoLineare.KiloNewtonAlMetro
                        Return AccGravita
                    Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                        Return AccGravita
                    Case UnitaCaricoLineare.DecaNewtonAlMetro
                        Return 980.665
                    Case UnitaCaricoLineare.NewtonAlMetro
                        Return 9806.65
                    Case UnitaCaricoLineare.PoundForceAlInch
                        Return 55.99741089136414
                    Case UnitaCaricoLineare.PoundForceAlFoot
                        Return 671.9689306963697
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaCaricoLineare.KiloNewtonAlMetro
                Select Case a
                    Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                        Return 1.0197162129779282
                    Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                        Return 101.97162129779284
                    Case UnitaCaricoLineare.TonnellataForzaAlMetro
                        Return 0.10197162129779283
                    Case UnitaCaricoLineare.KiloNewtonAlMetro
                        Return 1.0
                    Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                        Return 1.0
                    Case UnitaCaricoLineare.DecaNewtonAlMetro
                        Return 100.0
                    Case UnitaCaricoLineare.NewtonAlMetro
                        Return 1000.0
                    Case UnitaCaricoLineare.PoundForceAlInch
                        Return 5.710146777071084
                    Case UnitaCaricoLineare.PoundForceAlFoot
                        Return 68.521761324853
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                Select Case a
                    Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                        Return 1.0197162129779282
                    Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                        Return 101.97162129779284
                    Case UnitaCaricoLineare.TonnellataForzaAlMetro
                        Return 0.10197162129779283
                    Case UnitaCaricoLineare.KiloNewtonAlMetro
                        Return 1.0
                    Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                        Return 1.0
                    Case UnitaCaricoLineare.DecaNewtonAlMetro
                        Return 100.0
                    Case UnitaCaricoLineare.NewtonAlMetro
                        Return 1000.0
                    Case UnitaCaricoLineare.PoundForceAlInch
                        Return 5.710146777071084
                    Case UnitaCaricoLineare.PoundForceAlFoot
                        Return 68.521761324853
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaCaricoLineare.DecaNewtonAlMetro
                Select Case a
                    Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                        Return 0.010197162129779284
                    Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                        Return 1.0197162129779282
                    Case UnitaCaricoLineare.TonnellataForzaAlMetro
                        Return 0.0010197162129779284
                    Case UnitaCaricoLineare.KiloNewtonAlMetro
                        Return 0.01
                    Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                        Return 0.01
                    Case UnitaCaricoLineare.DecaNewtonAlMetro
                        Return 1.0
                    Case UnitaCaricoLineare.NewtonAlMetro
                        Return 10.0
                    Case UnitaCaricoLineare.PoundForceAlInch
                        Return 0.05710146777071083
                    Case UnitaCaricoLineare.PoundForceAlFoot
                        Return 0.68521761324853
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaCaricoLineare.NewtonAlMetro
                Select Case a
                    Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                        Return 0.0010197162129779284
                    Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                        Return 0.10197162129779283
                    Case UnitaCaricoLineare.TonnellataForzaAlMetro
                        Return 0.00010197162129779284
                    Case UnitaCaricoLineare.KiloNewtonAlMetro
                        Return 0.001
                    Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                        Return 0.001
                    Case UnitaCaricoLineare.DecaNewtonAlMetro
                        Return 0.1
                    Case UnitaCaricoLineare.NewtonAlMetro
                        Return 1.0
                    Case UnitaCaricoLineare.PoundForceAlInch
                        Return 0.005710146777071083
                    Case UnitaCaricoLineare.PoundForceAlFoot
                        Return 0.068521761324853
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaCaricoLineare.PoundForceAlInch
                Select Case a
                    Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                        Return 0.17857968503937008
                    Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                        Return 17.85796850393701
                    Case UnitaCaricoLineare.TonnellataForzaAlMetro
                        Return 0.01785796850393701
                    Case UnitaCaricoLineare.KiloNewtonAlMetro
                        Return 0.17512684682913385
                    Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                        Return 0.17512684682913385
                    Case UnitaCaricoLineare.DecaNewtonAlMetro
                        Return 17.512684682913388
                    Case UnitaCaricoLineare.NewtonAlMetro
                        Return 175.12684682913385
                    Case UnitaCaricoLineare.PoundForceAlInch
                        Return 1.0
                    Case UnitaCaricoLineare.PoundForceAlFoot
                        ' Within the imperial pair only the length changes, so a load of 1 lbf/in
                        ' equals 12 lbf/ft because a foot holds twelve inches; the reverse cell in
                        ' the next row is 0.08333333333333333, one twelfth.
                        Return 12.0
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            Case UnitaCaricoLineare.PoundForceAlFoot
                Select Case a
                    Case UnitaCaricoLineare.KiloGrammoForzaAlCentimetro
                        Return 0.014881640419947507
                    Case UnitaCaricoLineare.KiloGrammoForzaAlMetro
                        Return 1.4881640419947506
                    Case UnitaCaricoLineare.TonnellataForzaAlMetro
                        Return 0.0014881640419947507
                    Case UnitaCaricoLineare.KiloNewtonAlMetro
                        Return 0.014593903902427822
                    Case UnitaCaricoLineare.DecaNewtonAlCentimetro
                        Return 0.014593903902427822
                    Case UnitaCaricoLineare.DecaNewtonAlMetro
                        Return 1.459390390242782
                    Case UnitaCaricoLineare.NewtonAlMetro
                        Return 14.59390390242782
                    Case UnitaCaricoLineare.PoundForceAlInch
                        Return 0.08333333333333333
                    Case UnitaCaricoLineare.PoundForceAlFoot
                        Return 1.0
                    Case Else
                        Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select
            ' Reached for a source unit not listed above; the inner Case Else branches cover the
            ' same situation for an unhandled target unit, so no path returns without either a
            ' factor or the exception.
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select
    End Function

    ''' <summary>Converte una misura da un'unità di misura ad un'altra</summary>
    ''' <param name="misura">Misura originale</param>
    ''' <param name="da">Unità di misura origianle</param>
    ''' <param name="a">Unità di misura verso cui effettuare la conversione</param>
    ''' <returns>La misuea convertita</returns>
    Public Function ConvertiCaricoLineare(misura As Double, da As UMis.UnitaCaricoLineare, a As UMis.UnitaCaricoLineare) As Double
        ' The factor depends only on the two units, so misura passes straight through the
        ' multiplication: zero stays zero, negative loads keep their sign since every literal
        ' factor here is positive, and NaN or infinity carry through to the result.
        Dim fat As Double = FattoreConversioneCaricoLineare(da, a)
        Return fat * misura
    End Function

    ''' <summary>Converte una misura da un'unità di misura ad un'altra</summary>
    ''' <param name="misura">Misura originale</param>
    ''' <param name="da">Unità di misura origianle</param>
    ''' <param name="a">Unità di misura verso cui effettuare la conversione</param>
    ''' <returns>La misuea convertita</returns>
    Public Function ConvertiInversoCaricoLineare(misura As Double, da As UMis.UnitaCaricoLineare, a As UMis.UnitaCaricoLineare) As Double
        ' The arguments are swapped when fetching the factor, so misura is read as a value in a
        ' and returned in da. With misura 2, da = KiloNewtonAlMetro and a = NewtonAlMetro, the
        ' factor for (NewtonAlMetro, KiloNewtonAlMetro) is 0.001 and the result is 0.002 kN/m.
        ' ConvertiCaricoLineare(x, a, da) gives the same result.
        Dim fat As Double = FattoreConversioneCaricoLineare(a, da)
        Return fat * misura
    End Function

    ''' <summary>Converte una misura da un'unità di misura ad un'altra elevata una potenza indicata</summary>
    ''' <param name="misura">Misura originale</param>
    ''' <param name="esp">Potenza cui elevare la misura</param>
    ''' <param name="da">Unità di misura origianle</param>
    ''' <param name="a">Unità di misura verso cui effettuare la conversione</param>
    ''' <returns>La misuea convertita</returns>
    Public Function ConvertiPotenzaCaricoLineare(misura As Double, esp As Double, da As UMis.UnitaCaricoLineare, a As UMis.UnitaCaricoLineare) As Double
        ' Raising the factor to esp suits quantities that contain the load unit to a power. With
        ' da = KiloNewtonAlMetro, a = NewtonAlMetro and esp = 2, the factor 1000 becomes 1000000,
        ' so misura 3 returns 3000000. An esp of 1 matches ConvertiCaricoLineare, 0 returns misura
        ' unchanged, and -1 applies the reciprocal factor, which approximates
        ' ConvertiInversoCaricoLineare.
        Dim fat As Double = FattoreConversioneCaricoLineare(da, a)
        ' The power is applied only to the factor, not to misura, so misura must already be
        ' expressed in the da unit raised to esp.
        Return (fat ^ esp) * misura
    End Function
#End Region
End Module
