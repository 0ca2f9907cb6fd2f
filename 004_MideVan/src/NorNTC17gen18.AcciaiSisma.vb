' Supplies steel material values and seismic design coefficients as stateless functions and
' read-only properties, so there is no shared mutable state and no required call order. Steel
' strength lookups take a steel class and a thickness band, or a numeric thickness that the Double
' overloads first map to a band, and return 0 for any class or band outside the tables.
' Characteristic strengths can be passed with a partial factor to the design helpers, which simply
' divide the two, and the elastic constants combine into a shear modulus. Prestressing-steel
' helpers pair per-class minimum values with the same division pattern plus strain helpers. The
' seismic helpers chain a usage coefficient into a reference period, an exceedance percentage into
' a return period, and soil and topographic categories into amplification coefficients.
Partial Public Module NorNTC17gen18

    ''' <summary>
    ''' Two-level lookup: the outer Select picks the steel class, the inner one picks the thickness
    ''' band, and each leaf returns a literal. Any enum value not listed at either level falls to a
    ''' Case Else returning 0, so callers receive 0 rather than an exception for unsupported input.
    ''' Example: AccFyk(ClasseAcc.UNI_EN_10025_2_S275, SpessoreProfiloAcc.Da40a80mm) takes the
    ''' second inner branch and returns 2550. Classes that share a grade number, such as S275 in the
    ''' 10025-2, 10025-3 and 10025-4 groups, repeat the same pair of values here.
    ''' </summary>
    Public Function AccFyk(pcla As ClasseAcc, s As SpessoreProfiloAcc) As Double
        Select Case pcla
            Case ClasseAcc.UNI_EN_10025_2_S235
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2350
                    Case SpessoreProfiloAcc.Da40a80mm : Return 2150
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_2_S275
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Da40a80mm : Return 2550
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_2_S355
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3350
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_2_S450
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4400
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4200
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_3_S275NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Da40a80mm : Return 2550
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_3_S355NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3350
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_3_S420NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4200
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3900
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_3_S460NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4300
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S275MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Da40a80mm : Return 2550
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S355MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3350
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S420MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4200
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3900
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S460MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4300
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S460QQLQL1
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4400
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_5_S235W
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2350
                    Case SpessoreProfiloAcc.Da40a80mm : Return 2150
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_5_S355W
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3350
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S235H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2350
                    Case SpessoreProfiloAcc.Da40a80mm : Return 2150
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S275H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Da40a80mm : Return 2550
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S355H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3350
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S275NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Da40a80mm : Return 2550
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S355NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3350
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S420NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4200
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3900
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S460NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4300
                    Case Else : Return 0
                End Select
            ' Every UNI_EN_10219_1 class gives a value only in the thin band; the thick band
            ' returns 0 explicitly, the same result as the inner Case Else, so these classes
            ' cannot yield a strength above the first band.
            Case ClasseAcc.UNI_EN_10219_1_S235H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2350
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S275H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S355H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S275NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S355NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S275MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2750
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S355MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3550
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S420MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4200
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S460MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S460NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            ' Unlisted classes return 0, which a later division by a partial factor turns into a
            ' design value of 0 rather than an error.
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Thickness overload. The breakpoints 4 and 8 line up with the 40 mm and 80 mm bands only when
    ''' s is given in centimetres. Exactly 4 still falls in the thin band, 8 is still inside the
    ''' thick one, and anything above 8 or NaN returns 0.
    ''' </summary>
    Public Function AccFyk(pcla As ClasseAcc, s As Double) As Double
        ' Worked example: s = 5 fails the first test and passes the second, so the call becomes
        ' AccFyk(pcla, Da40a80mm); for UNI_EN_10025_2_S355 that returns 3350.
        If s >= 0 AndAlso s <= 4 Then
            Return AccFyk(pcla, SpessoreProfiloAcc.Da0a40mm)
        ElseIf s <= 8 Then
            Return AccFyk(pcla, SpessoreProfiloAcc.Da40a80mm)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Same nested class-then-band lookup as the banded AccFyk, returning tensile values instead.
    ''' Some classes, such as UNI_EN_10025_2_S235 and UNI_EN_10025_2_S450, return the same number
    ''' for both bands, so a band change does not always change the result. Unlisted classes or
    ''' bands return 0 through the Case Else branches.
    ''' </summary>
    Public Function AccFtk(pcla As ClasseAcc, s As SpessoreProfiloAcc) As Double
        Select Case pcla
            Case ClasseAcc.UNI_EN_10025_2_S235
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3600
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_2_S275
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4300
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4100
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_2_S355
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5100
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4700
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_2_S450
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5500
                    Case SpessoreProfiloAcc.Da40a80mm : Return 5500
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_3_S275NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3900
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3700
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_3_S355NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4900
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4700
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_3_S420NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5200
                    Case SpessoreProfiloAcc.Da40a80mm : Return 5200
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_3_S460NNL
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5400
                    Case SpessoreProfiloAcc.Da40a80mm : Return 5400
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S275MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3700
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3600
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S355MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4700
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4500
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S420MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5200
                    Case SpessoreProfiloAcc.Da40a80mm : Return 5000
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S460MML
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5400
                    Case SpessoreProfiloAcc.Da40a80mm : Return 5300
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_4_S460QQLQL1
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5700
                    Case SpessoreProfiloAcc.Da40a80mm : Return 5800
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_5_S235W
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3400
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10025_5_S355W
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5100
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4900
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S235H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3400
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S275H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4300
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4100
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S355H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5100
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4900
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S275NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3900
                    Case SpessoreProfiloAcc.Da40a80mm : Return 3700
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S355NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4900
                    Case SpessoreProfiloAcc.Da40a80mm : Return 4700
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S420NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5400
                    Case SpessoreProfiloAcc.Da40a80mm : Return 5200
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10210_1_S460NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 5500
                    Case Else : Return 0
                End Select
            ' As in AccFyk, the UNI_EN_10219_1 classes return a value only for the thin band and 0
            ' for the thick band.
            Case ClasseAcc.UNI_EN_10219_1_S235H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S275H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4300
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S355H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5100
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S275NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3700
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S355NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4700
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S275MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 3600
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S355MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 4700
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S420MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5000
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S460MHMLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5300
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            Case ClasseAcc.UNI_EN_10219_1_S460NHNLH
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 5500
                    Case SpessoreProfiloAcc.Da40a80mm : Return 0
                    Case Else : Return 0
                End Select
            ' A 0 here can reach AccFtd unchanged, where 0 divided by a non-zero factor stays 0.
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Same thickness banding as the AccFyk overload: up to and including 4 maps to the thin band,
    ''' up to and including 8 maps to the thick band, and anything beyond that returns 0.
    ''' </summary>
    Public Function AccFtk(pcla As ClasseAcc, s As Double) As Double
        ' Worked example: s = 3.2 satisfies both bounds of the first test, so the thin band is
        ' used; for UNI_EN_10025_2_S275 the result is 4300.
        If s >= 0 AndAlso s <= 4 Then
            Return AccFtk(pcla, SpessoreProfiloAcc.Da0a40mm)
        ElseIf s <= 8 Then
            Return AccFtk(pcla, SpessoreProfiloAcc.Da40a80mm)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' The four partial factors are fixed literals behind read-only getters, so no code can change
    ''' them at run time. M0 and M1 share 1.05, so swapping one for the other in a call gives the
    ''' same result.
    ''' </summary>
    Public ReadOnly Property AccGammaM0 As Double
        Get
            Return 1.05
        End Get
    End Property
    Public ReadOnly Property AccGammaM1 As Double
        Get
            Return 1.05
        End Get
    End Property
    Public ReadOnly Property AccGammaM2 As Double
        Get
            Return 1.1
        End Get
    End Property
    Public ReadOnly Property AccGammaM3 As Double
        Get
            Return 1.25
        End Get
    End Property

    ''' <summary>
    ''' Plain division, with no check on gammam. Example: AccFyd(2350, AccGammaM0) = 2350 / 1.05 ≈
    ''' 2238.1. Because the operands are Double, a gammam of 0 yields positive infinity for a
    ''' positive fyk and NaN when fyk is also 0, instead of raising an exception.
    ''' </summary>
    Public Function AccFyd(fyk As Double, gammam As Double) As Double
        Return fyk / gammam
    End Function

    ''' <summary>
    ''' Same division as AccFyd, applied to a tensile value. Example: AccFtd(3600, AccGammaM3) =
    ''' 3600 / 1.25 = 2880. A 0 from AccFtk passes through as 0.
    ''' </summary>
    Public Function AccFtd(ftk As Double, gammam As Double) As Double
        Return ftk / gammam
    End Function

    ''' <summary>
    ''' Fixed elastic modulus literal; AccG takes it together with AccNu to derive the shear
    ''' modulus.
    ''' </summary>
    Public ReadOnly Property AccE As Double
        Get
            Return 2100000
        End Get
    End Property

    Public ReadOnly Property AccNu As Double
        Get
            Return 0.3
        End Get
    End Property

    ''' <summary>
    ''' Derives the shear modulus from the elastic modulus and Poisson coefficient with E / (2 (1 +
    ''' nu)). Worked with the module constants: 2100000 / (2 × 1.3) = 2100000 / 2.6 ≈ 807692.3. A
    ''' coeNu of -1 makes the denominator 0, which gives infinity under Double division.
    ''' </summary>
    Public Function AccG(modE As Double, coeNu As Double) As Double
        Return modE / (2 * (1 + coeNu))
    End Function

    ''' <summary>
    ''' Maps each prestressing class to a display label; any value outside the five listed returns
    ''' String.Empty, so callers should treat an empty label as an unrecognised class.
    ''' </summary>
    Public Function PreNome(pcla As ClassePre) As String
        Select Case pcla
            Case ClassePre.Fili : Return "Fili"
            Case ClassePre.Barre : Return "Barre"
            Case ClassePre.Trecce : Return "Trecce"
            Case ClassePre.Trefoli : Return "Trefoli"
            Case ClassePre.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function

    Public ReadOnly Property PrePesoVol As Double
        Get
            Return 0.00785
        End Get
    End Property

    ''' <summary>
    ''' Only Barre has a non-zero minimum here; Fili, Trecce and Trefoli return 0 explicitly, and
    ''' Personalizzato or any other value reaches Case Else and also returns 0.
    ''' </summary>
    Public Function PreFpykMin(pcla As ClassePre) As Double
        Select Case pcla
            Case ClassePre.Fili : Return 0
            Case ClassePre.Barre : Return 8000
            Case ClassePre.Trecce : Return 0
            Case ClassePre.Trefoli : Return 0
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Fili, Barre, Trecce and Trefoli each have a listed minimum; Personalizzato is not listed, so
    ''' it falls to Case Else and returns 0 like an unknown value.
    ''' </summary>
    Public Function PreFptkMin(pcla As ClassePre) As Double
        Select Case pcla
            Case ClassePre.Fili : Return 15700
            Case ClassePre.Barre : Return 10000
            Case ClassePre.Trecce : Return 18600
            Case ClassePre.Trefoli : Return 18600
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' The four standard classes share one minimum of 3.5, grouped in a single Case clause;
    ''' Personalizzato and any other value return 0.
    ''' </summary>
    Public Function PreEpsukMin(pcla As ClassePre) As Double
        Select Case pcla
            Case ClassePre.Fili, ClassePre.Barre, ClassePre.Trecce, ClassePre.Trefoli : Return 3.5
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Same division pattern as AccFyd. Example with PreGammas: PreFpyd(8000, 1.15) ≈ 6956.5, using
    ''' the Barre minimum from PreFpykMin.
    ''' </summary>
    Public Function PreFpyd(fyk As Double, gammas As Double) As Double
        Return fyk / gammas
    End Function

    ''' <summary>
    ''' Example: PreFptd(18600, 1.15) ≈ 16173.9, using the Trecce or Trefoli minimum from
    ''' PreFptkMin.
    ''' </summary>
    Public Function PreFptd(ftk As Double, gammas As Double) As Double
        Return ftk / gammas
    End Function

    ''' <summary>
    ''' Scales the characteristic strain by a fixed 0.9. Example:
    ''' PreEpsud(PreEpsukMin(ClassePre.Fili)) = 0.9 × 3.5 = 3.15; a class with a 0 minimum gives 0.
    ''' </summary>
    Public Function PreEpsud(epsuk As Double) As Double
        Return 0.9 * epsuk
    End Function

    ''' <summary>
    ''' Divides stress by modulus and multiplies by 100, giving the ratio expressed as a percentage.
    ''' Example: 100 × 6956.5 / 2100000 ≈ 0.331. A modEl of 0 gives infinity under Double division.
    ''' </summary>
    Public Function PreEpsyd(fyd As Double, modEl As Double) As Double
        Return 100 * fyd / modEl
    End Function

    ''' <summary>
    ''' Fixed 1.15 factor, used as the gammas argument in the PreFpyd and PreFptd examples above.
    ''' </summary>
    Public ReadOnly Property PreGammas As Double
        Get
            Return 1.15
        End Get
    End Property

    ''' <summary>
    ''' Maps the usage class to its coefficient; an unlisted class returns 0, which makes
    ''' TempoRiferimentoCap2p4p3 return 0 as well.
    ''' </summary>
    Public Function CoefCuCap2p4pII(cdu As ClasseDUso) As Double
        Select Case cdu
            Case ClasseDUso.I : Return 0.7
            Case ClasseDUso.II : Return 1
            Case ClasseDUso.III : Return 1.5
            Case ClasseDUso.IV : Return 2
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Plain product of the two inputs. Example: vn = 50 with class III (cu = 1.5) gives 75.
    ''' </summary>
    Public Function TempoRiferimentoCap2p4p3(vn As Double, cu As Double) As Double
        Return vn * cu
    End Function

    ''' <summary>
    ''' Returns the exceedance probability as a percentage, not a fraction; TempoRitornoCap3p2p1
    ''' divides by 100 to convert it. This overload covers the ultimate-state enum, the next one the
    ''' serviceability enum, and the argument type picks the overload.
    ''' </summary>
    Public Function ProbSupCap3p2pI(sl As TipoSLUSismico) As Double
        Select Case sl
            Case TipoSLUSismico.SLV : Return 10
            Case TipoSLUSismico.SLC : Return 5
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Serviceability counterpart of the overload above; the two enums are distinct types, so each
    ''' is resolved at compile time with its own table.
    ''' </summary>
    Public Function ProbSupCap3p2pI(sl As TipoSLESismico) As Double
        Select Case sl
            Case TipoSLESismico.SLO : Return 81
            Case TipoSLESismico.SLD : Return 63
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Computes -vr / ln(1 - pvr/100). Worked example: vr = 50 and pvr = 10 give ln(0.9) ≈
    ''' -0.10536, so the result is 50 / 0.10536 ≈ 474.6. With pvr = 0, the value from an unlisted
    ''' state, the log is 0 and Double division returns negative infinity for a positive vr; pvr =
    ''' 100 gives ln(0) = negative infinity and a result of 0; pvr above 100 takes the log of a
    ''' negative number and returns NaN.
    ''' </summary>
    Public Function TempoRitornoCap3p2p1(vr As Double, pvr As Double) As Double
        Return -vr / Math.Log(1 - pvr / 100)
    End Function

    ''' <summary>
    ''' Soil amplification coefficient. The conversion call reads ag in m/s² and gives ag/g. Each formula
    ''' is clamped to its own range, so the result always stays within those limits. Category D is
    ''' the only one allowed below 1, down to 0.9. Example for B: if fo * agStM2 = 0.25, then 1.4 -
    ''' 0.1 = 1.3, which is clamped to 1.2.
    ''' </summary>
    Public Function CoefSsCap3p2pIV(cs As CategoriaSottosuolo,
                                    fo As Double,
                                    ag As Double) As Double
        ' All the formulas below use this converted ratio, so ag must be supplied in m/s²;
        ' supplying it already as a ratio would shrink the product by the conversion factor.
        Dim agStM2 As Double = UMis.ConvertiAccelerazione(ag, UMis.UnitaAccelerazione.MetroAlSecondo2, UMis.UnitaAccelerazione.Gn)
        Select Case cs
            Case CategoriaSottosuolo.A : Return 1
            Case CategoriaSottosuolo.B
                Dim ris As Double = 1.4 - 0.4 * fo * agStM2
                ' The lower bound is checked first and the upper second; since each floor is below
                ' its ceiling the order does not change the result. A NaN product fails both
                ' comparisons, so NaN is returned unclamped.
                If ris < 1 Then ris = 1
                If ris > 1.2 Then ris = 1.2
                Return ris
            Case CategoriaSottosuolo.C
                ' Worked example for C: if fo × agStM2 = 0.5, then 1.7 - 0.3 = 1.4, which lies
                ' between 1 and 1.5 and is returned unchanged.
                Dim ris As Double = 1.7 - 0.6 * fo * agStM2
                If ris < 1 Then ris = 1
                If ris > 1.5 Then ris = 1.5
                Return ris
            Case CategoriaSottosuolo.D
                ' Worked example for D: if fo × agStM2 = 1, then 2.4 - 1.5 = 0.9, which sits
                ' exactly on the floor. Any larger product would be raised back to 0.9.
                Dim ris As Double = 2.4 - 1.5 * fo * agStM2
                If ris < 0.9 Then ris = 0.9
                If ris > 1.8 Then ris = 1.8
                Return ris
            Case CategoriaSottosuolo.E
                ' Worked example for E: if fo × agStM2 = 0.5, then 2 - 0.55 = 1.45, inside the 1
                ' to 1.6 range.
                Dim ris As Double = 2 - 1.1 * fo * agStM2
                If ris < 1 Then ris = 1
                If ris > 1.6 Then ris = 1.6
                Return ris
            ' Category A returns 1 without using fo or ag, while unlisted categories return 0.
            Case Else
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Power law in tcast for each soil category, with no clamping. Worked example: category B with
    ''' tcast = 0.4 gives 0.4^-0.2 ≈ 1.201, times 1.1 ≈ 1.321; category D with tcast = 0.5 gives
    ''' 1.25 × 1.414 ≈ 1.768. The ^ operator follows Math.Pow, so tcast = 0 with a negative exponent
    ''' returns positive infinity and a negative tcast returns NaN; category A ignores tcast and
    ''' returns 1.
    ''' </summary>
    Public Function CoefCcCap3p2pIV(cs As CategoriaSottosuolo,
                                    tcast As Double) As Double
        Select Case cs
            Case CategoriaSottosuolo.A : Return 1
            Case CategoriaSottosuolo.B : Return 1.1 * tcast ^ (-0.2)
            Case CategoriaSottosuolo.C : Return 1.05 * tcast ^ (-0.33)
            Case CategoriaSottosuolo.D : Return 1.25 * tcast ^ (-0.5)
            Case CategoriaSottosuolo.E : Return 1.15 * tcast ^ (-0.4)
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Lookup by topographic category; T2 and T3 share 1.2, so they cannot be told apart from the
    ''' result, and an unlisted value returns 0.
    ''' </summary>
    Public Function CoefStCap3p2pV(ct As CategoriaTopografica) As Double
        Select Case ct
            Case CategoriaTopografica.T1 : Return 1
            Case CategoriaTopografica.T2 : Return 1.2
            Case CategoriaTopografica.T3 : Return 1.2
            Case CategoriaTopografica.T4 : Return 1.4
            Case Else : Return 0
        End Select
    End Function

End Module
