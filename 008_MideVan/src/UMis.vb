' Supplies the program's unit handling: a fixed default unit for each physical quantity, a fixed
' integer per Dimensione, and conversion factors for plane angle, length, area, volume and mass.
' Each quantity follows the same pattern. A FattoreConversione function looks up the factor from
' unit da to unit a in a nested Select Case and throws ErrDatoInadattoException for any unit
' outside its table. Three wrappers reuse that factor: ConvertiX multiplies by it,
' ConvertiInversoX swaps the two units before the lookup, and ConvertiPotenzaX raises it to an
' exponent first. Nothing here keeps state between calls, so they may be made in any order.
Partial Public Module UMis

    ''' <summary>
    ''' Standard gravity in metres per second squared. Being Private, it can be reached only from
    ''' code inside UMis.
    ''' </summary>
    Private Const AccGravita As Double = 9.80665              ' Accelerazione gravità

#Region " Unità predefinite "

    ''' <summary>
    ''' The Base functions return the fixed unit assumed for each quantity: degrees for angles,
    ''' centimetres and their squares and cubes for geometry, kilograms for mass, seconds for time.
    ''' The caller gets an enum value, not a factor, so it has to pass that value to a
    ''' FattoreConversione or Converti function to rescale a number.
    ''' </summary>
    Public Function BaseAngoloPiano() As UnitaAngoloPiano
        Return UnitaAngoloPiano.Grado
    End Function

    Public Function BaseLunghezza() As UnitaLunghezza
        Return UnitaLunghezza.Centimetro
    End Function

    Public Function BaseSuperficie() As UnitaSuperficie
        Return UnitaSuperficie.Centimetro2
    End Function

    Public Function BaseVolume() As UnitaVolume
        Return UnitaVolume.Centimetro3
    End Function

    Public Function BaseMassa() As UnitaMassa
        Return UnitaMassa.KiloGrammo
    End Function

    ''' <summary>
    ''' Forces default to decanewtons, and the derived defaults below combine decanewtons with
    ''' centimetres: daN·cm for torque, daN/cm for linear load, daN/cm² for pressure and daN/cm³ for
    ''' weight per volume.
    ''' </summary>
    Public Function BaseForza() As UnitaForza
        Return UnitaForza.DecaNewton
    End Function

    Public Function BaseCoppia() As UnitaCoppia
        Return UnitaCoppia.DecaNewtonPerCentimetro
    End Function

    Public Function BaseCaricoLineare() As UnitaCaricoLineare
        Return UnitaCaricoLineare.DecaNewtonAlCentimetro
    End Function

    Public Function BasePressione() As UnitaPressione
        Return UnitaPressione.DecaNewtonAlCentimetro2
    End Function

    Public Function BasePesoDiVolume() As UnitaPesoDiVolume
        Return UnitaPesoDiVolume.DecaNewtonAlCentimetro3
    End Function

    Public Function BaseTempo() As UnitaTempo
        Return UnitaTempo.Secondo
    End Function

    Public Function BaseVelocita() As UnitaVelocita
        Return UnitaVelocita.CentimetroAlSecondo
    End Function

    Public Function BaseAccelerazione() As UnitaAccelerazione
        Return UnitaAccelerazione.CentimetroAlSecondo2
    End Function

    ''' <summary>
    ''' Energy is the only default here given in an SI unit, joules, rather than in a decanewton and
    ''' centimetre combination.
    ''' </summary>
    Public Function BaseEnergia() As UnitaEnergia
        Return UnitaEnergia.Joule
    End Function

    Public Function BaseVelocitaAngolare() As UnitaVelocitaAngolare
        Return UnitaVelocitaAngolare.GradoAlSecondo
    End Function

    ''' <summary>
    ''' Maps each Dimensione to a fixed integer taken straight from this table; nothing is computed.
    ''' For example, Lunghezza gives -2, PesoDiVolume gives -5 and Coppia gives 0.
    ''' </summary>
    Public Function OrdineUnitaPredefinita(ByVal d As Dimensione) As Integer

        Select Case d

            Case Dimensione.AngoloPiano : Return -1
            Case Dimensione.Lunghezza : Return -2
            Case Dimensione.Superficie : Return -2
            Case Dimensione.Volume : Return -2
            Case Dimensione.Massa : Return -2
            Case Dimensione.Forza : Return -2
            Case Dimensione.Coppia : Return 0
            Case Dimensione.CaricoLineare : Return -1
            Case Dimensione.Pressione : Return -2
            Case Dimensione.PesoDiVolume : Return -5
            Case Dimensione.Tempo : Return 0
            Case Dimensione.Velocita : Return 0
            Case Dimensione.Accelerazione : Return 0
            Case Dimensione.Energia : Return 0
            Case Dimensione.VelocitaAngolare : Return -1

        End Select
        ' Any Dimensione value not listed above falls through the Select and gets 0, the same
        ' result as Coppia or Tempo, so the caller cannot tell it apart from those.
        Return 0
    End Function


#End Region

#Region " Conversioni "

    ''' <summary>
    ''' Returns the number that turns a value in unit da into unit a. Both units must be Grado or
    ''' Radiante; any other value in either argument raises ErrDatoInadattoException.
    ''' </summary>
    Public Function FattoreConversioneAngoloPiano(ByVal da As UnitaAngoloPiano, ByVal a As UnitaAngoloPiano) As Double

        Dim coeff As Double
        Select Case da
            Case UnitaAngoloPiano.Grado
                Select Case a
                    Case UnitaAngoloPiano.Grado : coeff = 1.0
                    ' This is π/180. For example, 90 degrees times about 0.0174533 gives about
                    ' 1.5708 radians.
                    Case UnitaAngoloPiano.Radiante : coeff = 1.0 / (180.0 / Math.PI)
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaAngoloPiano.Radiante
                Select Case a
                    Case UnitaAngoloPiano.Grado : coeff = 180.0 / Math.PI
                    Case UnitaAngoloPiano.Radiante : coeff = 1.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            ' This branch handles an unknown source unit. An unknown target unit is caught by the
            ' Case Else inside each inner Select, so every path either sets coeff or throws and
            ' never returns the default 0.
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select

        Return coeff
    End Function

    ''' <summary>
    ''' Multiplies the value by the da-to-a factor. For example, ConvertiAngoloPiano(180, Grado,
    ''' Radiante) returns about 3.14159.
    ''' </summary>
    Public Function ConvertiAngoloPiano(ByVal misura As Double, ByVal da As UnitaAngoloPiano, ByVal a As UnitaAngoloPiano) As Double
        Dim coeff As Double

        coeff = FattoreConversioneAngoloPiano(da, a)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' Looks up the factor with the arguments swapped, from a to da, so a value already in unit a
    ''' is brought back to unit da. For example, ConvertiInversoAngoloPiano(3.14159, Grado,
    ''' Radiante) returns about 180.
    ''' </summary>
    Public Function ConvertiInversoAngoloPiano(ByVal misura As Double, ByVal da As UnitaAngoloPiano, ByVal a As UnitaAngoloPiano) As Double
        Dim coeff As Double

        coeff = FattoreConversioneAngoloPiano(a, da)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' Raising the factor to esp converts a quantity whose unit contains the angle to that power.
    ''' For example, esp = -1 changes a value per degree into a value per radian.
    ''' </summary>
    Public Function ConvertiPotenzaAngoloPiano(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaAngoloPiano, ByVal a As UnitaAngoloPiano) As Double
        Dim coeff As Double


        coeff = FattoreConversioneAngoloPiano(da, a)

        ' With esp = 0 the factor becomes 1 and misura comes back unchanged. A fractional esp
        ' works because the base is always a positive table value.
        Return (coeff ^ esp) * misura
    End Function

    ''' <summary>
    ''' Covers six length units: Metro, Centimetro, Millimetro, Inch, Foot and Yard. Every row holds
    ''' the factors from one source unit, and each factor is the reciprocal of the one in the
    ''' mirrored position. For example, Inch to Centimetro is 2.54 and Centimetro to Inch is 1/2.54.
    ''' </summary>
    Public Function FattoreConversioneLunghezza(ByVal da As UnitaLunghezza, ByVal a As UnitaLunghezza) As Double

        Dim coeff As Double
        Select Case da
            Case UnitaLunghezza.Metro
                Select Case a
                    Case UnitaLunghezza.Metro : coeff = 1.0
                    ' Read as "1 metre is 100 of the target unit", so ConvertiLunghezza(2.5,
                    ' Metro, Centimetro) gives 250.
                    Case UnitaLunghezza.Centimetro : coeff = 100.0
                    Case UnitaLunghezza.Millimetro : coeff = 1000.0
                    ' Imperial factors are written as divisions by the metric length of the
                    ' imperial unit, here 1 inch = 0.0254 m. This keeps them exact reciprocals of
                    ' the Inch row.
                    Case UnitaLunghezza.Inch : coeff = 1.0 / 0.0254
                    Case UnitaLunghezza.Foot : coeff = 1.0 / 0.3048
                    Case UnitaLunghezza.Yard : coeff = 1.0 / 0.9144
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaLunghezza.Centimetro
                Select Case a
                    Case UnitaLunghezza.Metro : coeff = 1.0 / 100.0
                    Case UnitaLunghezza.Centimetro : coeff = 1.0
                    Case UnitaLunghezza.Millimetro : coeff = 10.0
                    Case UnitaLunghezza.Inch : coeff = 1.0 / 2.54
                    Case UnitaLunghezza.Foot : coeff = 1.0 / 30.48
                    Case UnitaLunghezza.Yard : coeff = 1.0 / 91.44
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaLunghezza.Millimetro
                Select Case a
                    Case UnitaLunghezza.Metro : coeff = 1.0 / 1000.0
                    Case UnitaLunghezza.Centimetro : coeff = 1.0 / 10.0
                    Case UnitaLunghezza.Millimetro : coeff = 1.0
                    Case UnitaLunghezza.Inch : coeff = 1.0 / 25.4
                    Case UnitaLunghezza.Foot : coeff = 1.0 / 304.8
                    Case UnitaLunghezza.Yard : coeff = 1.0 / 914.4
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaLunghezza.Inch
                Select Case a
                    Case UnitaLunghezza.Metro : coeff = 0.0254
                    Case UnitaLunghezza.Centimetro : coeff = 2.54
                    Case UnitaLunghezza.Millimetro : coeff = 25.4
                    Case UnitaLunghezza.Inch : coeff = 1.0
                    ' Ratios between imperial units are exact whole-number fractions: 12 inches to
                    ' a foot and 36 to a yard.
                    Case UnitaLunghezza.Foot : coeff = 1.0 / 12.0
                    Case UnitaLunghezza.Yard : coeff = 1.0 / 36.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaLunghezza.Foot
                Select Case a
                    Case UnitaLunghezza.Metro : coeff = 0.3048
                    Case UnitaLunghezza.Centimetro : coeff = 30.48
                    Case UnitaLunghezza.Millimetro : coeff = 304.8
                    Case UnitaLunghezza.Inch : coeff = 12.0
                    Case UnitaLunghezza.Foot : coeff = 1.0
                    Case UnitaLunghezza.Yard : coeff = 1.0 / 3.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaLunghezza.Yard
                Select Case a
                    Case UnitaLunghezza.Metro : coeff = 0.9144
                    Case UnitaLunghezza.Centimetro : coeff = 91.44
                    Case UnitaLunghezza.Millimetro : coeff = 914.4
                    Case UnitaLunghezza.Inch : coeff = 36.0
                    Case UnitaLunghezza.Foot : coeff = 3.0
                    Case UnitaLunghezza.Yard : coeff = 1.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            ' An unlisted source unit is rejected here, and an unlisted target unit in the row's
            ' own Case Else, so a new UnitaLunghezza member needs both a new row and a new column
            ' in every row.
            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select

        Return coeff
    End Function

    ''' <summary>
    ''' Example: ConvertiLunghezza(3, Foot, Centimetro) picks 30.48 and returns 91.44.
    ''' </summary>
    Public Function ConvertiLunghezza(ByVal misura As Double, ByVal da As UnitaLunghezza, ByVal a As UnitaLunghezza) As Double
        Dim coeff As Double

        coeff = FattoreConversioneLunghezza(da, a)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' Example: ConvertiInversoLunghezza(91.44, Foot, Centimetro) uses the Centimetro-to-Foot
    ''' factor 1/30.48 and returns 3, undoing ConvertiLunghezza with the same arguments.
    ''' </summary>
    Public Function ConvertiInversoLunghezza(ByVal misura As Double, ByVal da As UnitaLunghezza, ByVal a As UnitaLunghezza) As Double
        Dim coeff As Double

        coeff = FattoreConversioneLunghezza(a, da)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' Converts quantities whose unit holds length to a power by raising the length factor. For
    ''' example, ConvertiPotenzaLunghezza(1, 2, Metro, Centimetro) gives 100² = 10000, the same
    ''' value as FattoreConversioneSuperficie(Metro2, Centimetro2). With esp = -1, 5 per metre
    ''' becomes 0.05 per centimetre.
    ''' </summary>
    Public Function ConvertiPotenzaLunghezza(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaLunghezza, ByVal a As UnitaLunghezza) As Double
        Dim coeff As Double

        coeff = FattoreConversioneLunghezza(da, a)

        ' The power is applied to the factor only, not to misura, so the value passed in must
        ' already be expressed in the powered unit.
        Return (coeff ^ esp) * misura
    End Function

    ''' <summary>
    ''' Area table over the six squared units. Each metric row is the Metro2 row scaled by a power
    ''' of ten, and the imperial rows use 144 and 1296 between inches, feet and yards. The same
    ''' ErrDatoInadattoException rule applies to either unknown unit.
    ''' </summary>
    Public Function FattoreConversioneSuperficie(ByVal da As UnitaSuperficie, ByVal a As UnitaSuperficie) As Double

        Dim coeff As Double
        Select Case da
            Case UnitaSuperficie.Metro2
                Select Case a
                    Case UnitaSuperficie.Metro2 : coeff = 1.0
                    ' The square of the metre-to-centimetre factor, 100².
                    Case UnitaSuperficie.Centimetro2 : coeff = 10000.0
                    Case UnitaSuperficie.Millimetro2 : coeff = 1000000.0
                    Case UnitaSuperficie.Inch2 : coeff = 1549.9969
                    Case UnitaSuperficie.Foot2 : coeff = 10.76387
                    Case UnitaSuperficie.Yard2 : coeff = 1.195985
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaSuperficie.Centimetro2
                Select Case a
                    Case UnitaSuperficie.Metro2 : coeff = 0.0001
                    Case UnitaSuperficie.Centimetro2 : coeff = 1.0
                    Case UnitaSuperficie.Millimetro2 : coeff = 100.0
                    ' The Metro2-to-Inch2 factor divided by 10000, since a square centimetre is
                    ' 1/10000 of a square metre.
                    Case UnitaSuperficie.Inch2 : coeff = 0.15499969
                    Case UnitaSuperficie.Foot2 : coeff = 0.001076387
                    Case UnitaSuperficie.Yard2 : coeff = 0.0001195985
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaSuperficie.Millimetro2
                Select Case a
                    Case UnitaSuperficie.Metro2 : coeff = 0.000001
                    Case UnitaSuperficie.Centimetro2 : coeff = 0.01
                    Case UnitaSuperficie.Millimetro2 : coeff = 1.0
                    Case UnitaSuperficie.Inch2 : coeff = 0.0015499969
                    Case UnitaSuperficie.Foot2 : coeff = 0.00001076387
                    Case UnitaSuperficie.Yard2 : coeff = 0.000001195985
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaSuperficie.Inch2
                Select Case a
                    Case UnitaSuperficie.Metro2 : coeff = 0.0006451625806477419
                    Case UnitaSuperficie.Centimetro2 : coeff = 6.451625806477419
                    Case UnitaSuperficie.Millimetro2 : coeff = 645.162580647742
                    Case UnitaSuperficie.Inch2 : coeff = 1.0
                    ' One square foot is 12 × 12 = 144 square inches, and one square yard is 36 ×
                    ' 36 = 1296.
                    Case UnitaSuperficie.Foot2 : coeff = 1.0 / 144.0
                    Case UnitaSuperficie.Yard2 : coeff = 1.0 / 1296.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaSuperficie.Foot2
                Select Case a
                    Case UnitaSuperficie.Metro2 : coeff = 0.0929033888369146
                    Case UnitaSuperficie.Centimetro2 : coeff = 929.033888369146
                    Case UnitaSuperficie.Millimetro2 : coeff = 92903.3888369146
                    Case UnitaSuperficie.Inch2 : coeff = 144.0
                    Case UnitaSuperficie.Foot2 : coeff = 1.0
                    Case UnitaSuperficie.Yard2 : coeff = 1.0 / 9.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaSuperficie.Yard2
                Select Case a
                    Case UnitaSuperficie.Metro2 : coeff = 0.8361308879291964
                    Case UnitaSuperficie.Centimetro2 : coeff = 8361.308879291964
                    Case UnitaSuperficie.Millimetro2 : coeff = 836130.8879291964
                    Case UnitaSuperficie.Inch2 : coeff = 1296.0
                    Case UnitaSuperficie.Foot2 : coeff = 9.0
                    Case UnitaSuperficie.Yard2 : coeff = 1.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select

        ' Every matched pair has assigned coeff at this point, and any unmatched unit has already
        ' thrown.
        Return coeff
    End Function

    ''' <summary>
    ''' Example: ConvertiSuperficie(2, Foot2, Centimetro2) returns 2 × 929.033888369146, about
    ''' 1858.07.
    ''' </summary>
    Public Function ConvertiSuperficie(ByVal misura As Double, ByVal da As UnitaSuperficie, ByVal a As UnitaSuperficie) As Double
        Dim coeff As Double

        coeff = FattoreConversioneSuperficie(da, a)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' Uses the a-to-da factor, so ConvertiInversoSuperficie(1858.07, Foot2, Centimetro2) returns
    ''' about 2.
    ''' </summary>
    Public Function ConvertiInversoSuperficie(ByVal misura As Double, ByVal da As UnitaSuperficie, ByVal a As UnitaSuperficie) As Double
        Dim coeff As Double

        coeff = FattoreConversioneSuperficie(a, da)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' Raises the area factor to esp for units built on area powers. For example, esp = -1 turns a
    ''' value per square metre into a value per square centimetre by multiplying by 1/10000.
    ''' </summary>
    Public Function ConvertiPotenzaSuperficie(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaSuperficie, ByVal a As UnitaSuperficie) As Double
        Dim coeff As Double

        coeff = FattoreConversioneSuperficie(da, a)

        ' With esp = 1 this gives the same result as ConvertiSuperficie.
        Return (coeff ^ esp) * misura
    End Function

    ''' <summary>
    ''' Volume table over the six cubed units. The metric rows differ by powers of 1000, the
    ''' imperial rows use 1728 and 46656 cubic inches per cubic foot and cubic yard, and an unknown
    ''' unit on either side throws.
    ''' </summary>
    Public Function FattoreConversioneVolume(ByVal da As UnitaVolume, ByVal a As UnitaVolume) As Double

        Dim coeff As Double
        Select Case da
            Case UnitaVolume.Metro3
                Select Case a
                    Case UnitaVolume.Metro3 : coeff = 1.0
                    ' The cube of the metre-to-centimetre factor, 100³.
                    Case UnitaVolume.Centimetro3 : coeff = 1000000.0
                    Case UnitaVolume.Millimetro3 : coeff = 1000000000.0
                    Case UnitaVolume.Inch3 : coeff = 61023.38
                    Case UnitaVolume.Foot3 : coeff = 35.31445
                    Case UnitaVolume.Yard3 : coeff = 1.3079428
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaVolume.Centimetro3
                Select Case a
                    Case UnitaVolume.Metro3 : coeff = 0.000001
                    Case UnitaVolume.Centimetro3 : coeff = 1.0
                    Case UnitaVolume.Millimetro3 : coeff = 1000.0
                    Case UnitaVolume.Inch3 : coeff = 0.06102338
                    Case UnitaVolume.Foot3 : coeff = 0.00003531445
                    Case UnitaVolume.Yard3 : coeff = 0.0000013079428
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaVolume.Millimetro3
                Select Case a
                    Case UnitaVolume.Metro3 : coeff = 0.000000001
                    Case UnitaVolume.Centimetro3 : coeff = 0.001
                    Case UnitaVolume.Millimetro3 : coeff = 1.0
                    Case UnitaVolume.Inch3 : coeff = 0.00006102338
                    Case UnitaVolume.Foot3 : coeff = 0.00000003531445
                    Case UnitaVolume.Yard3 : coeff = 0.0000000013079428
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaVolume.Inch3
                Select Case a
                    Case UnitaVolume.Metro3 : coeff = 1.6387161773077794E-05
                    Case UnitaVolume.Centimetro3 : coeff = 16.387161773077796
                    Case UnitaVolume.Millimetro3 : coeff = 16387.161773077794
                    Case UnitaVolume.Inch3 : coeff = 1.0
                    ' One cubic foot is 12³ = 1728 cubic inches, and one cubic yard is 36³ =
                    ' 46656.
                    Case UnitaVolume.Foot3 : coeff = 1.0 / 1728.0
                    Case UnitaVolume.Yard3 : coeff = 1.0 / 46656.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaVolume.Foot3
                Select Case a
                    Case UnitaVolume.Metro3 : coeff = 0.0283170203698486
                    Case UnitaVolume.Centimetro3 : coeff = 28317.020369848604
                    Case UnitaVolume.Millimetro3 : coeff = 28317020.3698486
                    ' 1728 is the same value as the Inch3 row's 1/1728 inverted, so foot and inch
                    ' volumes convert both ways without drift.
                    Case UnitaVolume.Inch3 : coeff = 1728.0
                    Case UnitaVolume.Foot3 : coeff = 1.0
                    Case UnitaVolume.Yard3 : coeff = 1.0 / 27.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaVolume.Yard3
                Select Case a
                    Case UnitaVolume.Metro3 : coeff = 0.7645594287456607
                    Case UnitaVolume.Centimetro3 : coeff = 764559.4287456608
                    Case UnitaVolume.Millimetro3 : coeff = 764559428.7456608
                    Case UnitaVolume.Inch3 : coeff = 46656.0
                    Case UnitaVolume.Foot3 : coeff = 27.0
                    Case UnitaVolume.Yard3 : coeff = 1.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select

        Return coeff
    End Function

    ''' <summary>
    ''' Example: ConvertiVolume(2, Yard3, Foot3) picks 27 and returns 54.
    ''' </summary>
    Public Function ConvertiVolume(ByVal misura As Double, ByVal da As UnitaVolume, ByVal a As UnitaVolume) As Double
        Dim coeff As Double

        coeff = FattoreConversioneVolume(da, a)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' Example: ConvertiInversoVolume(54, Yard3, Foot3) uses the Foot3-to-Yard3 factor 1/27 and
    ''' returns 2.
    ''' </summary>
    Public Function ConvertiInversoVolume(ByVal misura As Double, ByVal da As UnitaVolume, ByVal a As UnitaVolume) As Double
        Dim coeff As Double

        coeff = FattoreConversioneVolume(a, da)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' For units with volume to a power. For example, esp = -1 with Metro3 to Centimetro3 turns a
    ''' value per cubic metre into a value per cubic centimetre, a factor of 1/1000000.
    ''' </summary>
    Public Function ConvertiPotenzaVolume(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaVolume, ByVal a As UnitaVolume) As Double
        Dim coeff As Double

        coeff = FattoreConversioneVolume(da, a)

        ' Large positive exponents on big volume factors such as 1000000000 can exceed the Double
        ' range, and then the result becomes infinity.
        Return (coeff ^ esp) * misura
    End Function

    ''' <summary>
    ''' Mass table over Tonnellata, KiloGrammo, Grammo, Ounce and Pound. The metric rows differ by
    ''' powers of 1000, Ounce and Pound are linked by the exact 16, and an unknown unit on either
    ''' side raises ErrDatoInadattoException.
    ''' </summary>
    Public Function FattoreConversioneMassa(ByVal da As UnitaMassa, ByVal a As UnitaMassa) As Double

        Dim coeff As Double
        Select Case da
            Case UnitaMassa.Tonnellata
                Select Case a
                    Case UnitaMassa.Tonnellata : coeff = 1.0
                    Case UnitaMassa.KiloGrammo : coeff = 1000.0
                    Case UnitaMassa.Grammo : coeff = 1000000.0
                    Case UnitaMassa.Ounce : coeff = 35273.9619
                    ' Pounds per tonne, 1000 times the KiloGrammo-to-Pound factor in the next row.
                    Case UnitaMassa.Pound : coeff = 2204.6226
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaMassa.KiloGrammo
                Select Case a
                    Case UnitaMassa.Tonnellata : coeff = 0.001
                    Case UnitaMassa.KiloGrammo : coeff = 1.0
                    Case UnitaMassa.Grammo : coeff = 1000.0
                    Case UnitaMassa.Ounce : coeff = 35.2739619
                    Case UnitaMassa.Pound : coeff = 2.2046226
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaMassa.Grammo
                Select Case a
                    Case UnitaMassa.Tonnellata : coeff = 0.000001
                    Case UnitaMassa.KiloGrammo : coeff = 0.001
                    Case UnitaMassa.Grammo : coeff = 1.0
                    Case UnitaMassa.Ounce : coeff = 0.0352739619
                    Case UnitaMassa.Pound : coeff = 0.0022046226
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaMassa.Ounce
                Select Case a
                    Case UnitaMassa.Tonnellata : coeff = 2.83495E-05
                    Case UnitaMassa.KiloGrammo : coeff = 0.0283495
                    Case UnitaMassa.Grammo : coeff = 28.3495
                    Case UnitaMassa.Ounce : coeff = 1.0
                    ' Sixteen ounces make a pound, so one ounce is 1/16 pound; the Pound row holds
                    ' the matching 16.
                    Case UnitaMassa.Pound : coeff = 1.0 / 16.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case UnitaMassa.Pound
                Select Case a
                    Case UnitaMassa.Tonnellata : coeff = 0.0004535924
                    Case UnitaMassa.KiloGrammo : coeff = 0.4535924
                    Case UnitaMassa.Grammo : coeff = 453.5924
                    ' Example: ConvertiMassa(3, Pound, Ounce) returns 48.
                    Case UnitaMassa.Ounce : coeff = 16.0
                    Case UnitaMassa.Pound : coeff = 1.0
                    Case Else : Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
                End Select

            Case Else
                Throw New ErrDatoInadattoException("Unità di misura sconosciuta.")
        End Select

        Return coeff
    End Function

    ''' <summary>
    ''' Example: ConvertiMassa(10, Pound, KiloGrammo) picks 0.4535924 and returns 4.535924.
    ''' </summary>
    Public Function ConvertiMassa(ByVal misura As Double, ByVal da As UnitaMassa, ByVal a As UnitaMassa) As Double
        Dim coeff As Double

        coeff = FattoreConversioneMassa(da, a)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' Uses the a-to-da factor, so ConvertiInversoMassa(4.535924, Pound, KiloGrammo) multiplies by
    ''' 2.2046226 and returns about 10.
    ''' </summary>
    Public Function ConvertiInversoMassa(ByVal misura As Double, ByVal da As UnitaMassa, ByVal a As UnitaMassa) As Double
        Dim coeff As Double

        coeff = FattoreConversioneMassa(a, da)
        Return coeff * misura
    End Function

    ''' <summary>
    ''' Raises the mass factor to esp for units with mass to a power. For example, esp = -1 with
    ''' KiloGrammo to Grammo turns a value per kilogram into a value per gram by multiplying by
    ''' 0.001.
    ''' </summary>
    Public Function ConvertiPotenzaMassa(ByVal misura As Double, ByVal esp As Double, ByVal da As UnitaMassa, ByVal a As UnitaMassa) As Double
        Dim coeff As Double

        coeff = FattoreConversioneMassa(da, a)

        ' A zero misura returns 0 for any finite factor power. Unknown units still throw before
        ' this line, because the lookup comes first.
        Return (coeff ^ esp) * misura
    End Function

#End Region

End Module
