Partial Public Module NorNTC14gen08
#Region "§4.2 COSTRUZIONI DI ACCIAIO"
#Region "(4.2.1) Materiali - Acciaio strutturale"
#Region "(Tabella 4.2.1) Classi di acciaio per la realizzazione di elementi strutturali"

    ''' <summary>
    ''' Restituisce la proprietà fyk dell'acciaio in funzione della 'ClasseAcc' e dello 'SpessoreProfiloAcc'.
    ''' </summary>
    ''' <param name="pcla">Classe normativa dell'acciaio (S235, S275, ecc.).</param>
    ''' <param name="s">Range di spessore all'interno del quale rientra il profilo.</param>
    Public Function AccFyk(ByVal pcla As ClasseAcc, ByVal s As SpessoreProfiloAcc) As Double
        ' The table values are ten times the grade number in the name, on the same scale as AccE
        ' (S235 gives 2350, against E = 2100000). A class and band with no table value return 0,
        ' so callers must read 0 as "no value". AccFyd then turns that 0 into a design strength of
        ' 0, not an error.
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
            Case ClasseAcc.UNI_EN_10219_1_S235H
                Select Case s
                    Case SpessoreProfiloAcc.Da0a40mm : Return 2350
                    ' For UNI EN 10219-1 classes only the 0–40 mm band has a value; the 40–80 mm
                    ' band returns 0 just like an unknown band.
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
            ' A class missing from this Select also returns 0 rather than throwing, so a class
            ' added to ClasseAcc without a row here reads as strength 0.
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Restituisce la proprietà fyk dell'acciaio in funzione della 'ClasseAcc' e dello spessore 't' del profilo.
    ''' </summary>
    ''' <param name="pcla">Classe normativa dell'acciaio (S235, S275, ecc.).</param>
    ''' <param name="s">Spessore 't' del profilo</param>
    Public Function AccFyk(ByVal pcla As ClasseAcc, ByVal s As Double) As Double
        ' The bounds 4 and 8 line up with the 40 and 80 mm bands only if s is in centimetres. A 25
        ' mm plate is passed as 2.5, and exactly 4 still falls in the lower band.
        If s >= 0 AndAlso s <= 4 Then
            Return AccFyk(pcla, SpessoreProfiloAcc.Da0a40mm)
        ElseIf s <= 8 Then
            Return AccFyk(pcla, SpessoreProfiloAcc.Da40a80mm)
        End If
        ' Thicknesses above 8 and NaN fail both tests and return 0, the same as a missing table
        ' entry.
        Return 0
    End Function

    ''' <summary>
    ''' Restituisce la proprietà ftk dell'acciaio in funzione della 'ClasseAcc' e dello 'SpessoreProfiloAcc'.
    ''' </summary>
    ''' <param name="pcla">Classe normativa dell'acciaio (S235, S275, ecc.).</param>
    ''' <param name="s">Range di spessore all'interno del quale rientra il profilo.</param>
    Public Function AccFtk(ByVal pcla As ClasseAcc, ByVal s As SpessoreProfiloAcc) As Double
        ' Same layout and scale as AccFyk: ten times the nominal value, and 0 where the table
        ' gives nothing. The two tables are looked up separately, so a class must be added to
        ' both.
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
            ' As for fyk, UNI EN 10219-1 classes have no ftk above the 0–40 mm band and return 0
            ' there.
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
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Restituisce la proprietà ftk dell'acciaio in funzione della 'ClasseAcc' e dello spessore 't' del profilo.
    ''' </summary>
    ''' <param name="pcla">Classe normativa dell'acciaio (S235, S275, ecc.).</param>
    ''' <param name="s">Spessore 't' del profilo</param>
    Public Function AccFtk(ByVal pcla As ClasseAcc, ByVal s As Double) As Double
        ' Same band split as the thickness overload of AccFyk: s in centimetres, 4 goes to the
        ' lower band, and above 8 returns 0. Keep both overloads in step if the bands change.
        If s >= 0 AndAlso s <= 4 Then
            Return AccFtk(pcla, SpessoreProfiloAcc.Da0a40mm)
        ElseIf s <= 8 Then
            Return AccFtk(pcla, SpessoreProfiloAcc.Da40a80mm)
        End If
        Return 0
    End Function

#End Region
#Region "(Tabella 4.2.2) Coefficienti parziali gammaM"
    ''' <summary>
    ''' Coefficiente parziale gammaM0.
    ''' </summary>
    Public ReadOnly Property AccGammaM0() As Double
        Get
            Return 1.05
        End Get
    End Property

    ''' <summary>
    ''' Coefficiente parziale gammaM1.
    ''' </summary>
    Public ReadOnly Property AccGammaM1() As Double
        Get
            Return 1.05
        End Get
    End Property

    ''' <summary>
    ''' Coefficiente parziale gammaM2.
    ''' </summary>
    Public ReadOnly Property AccGammaM2() As Double
        Get
            Return 1.1
        End Get
    End Property

    ''' <summary>
    ''' Coefficiente parziale gammaM3.
    ''' </summary>
    Public ReadOnly Property AccGammaM3() As Double
        Get
            Return 1.25
        End Get
    End Property

    ''' <summary>
    ''' Restituisce la Tensione di progetto fyd.
    ''' </summary>
    ''' <param name="fyk">La Tensione caratteristica fyk</param>
    ''' <param name="gammam">Il coefficiente parziale di sicurezza "gamma M"</param>
    Public Function AccFyd(ByVal fyk As Double, ByVal gammam As Double) As Double
        ' Example: 2350 / AccGammaM0 (1.05) ≈ 2238.1. A gammam of 0 yields Infinity under Double
        ' division, not an exception.
        Return fyk / gammam
    End Function

    ''' <summary>
    ''' Restituisce la Tensione di progetto ftd.
    ''' </summary>
    ''' <param name="ftk">La Tensione caratteristica ftk</param>
    ''' <param name="gammam">Il coefficiente parziale di sicurezza "gamma M"</param>
    Public Function AccFtd(ByVal ftk As Double, ByVal gammam As Double) As Double
        ' Example: 3600 / AccGammaM2 (1.1) ≈ 3272.7. The result keeps the scale of ftk.
        Return ftk / gammam
    End Function

#End Region
#Region "(4.2.3) Verifiche di sicurezza - modulo di elasticità"

    ''' <summary>
    ''' Restituisce il Modulo Elastico E per l'acciaio da costruzione.
    ''' </summary>
    Public ReadOnly Property AccE() As Double
        Get
            ' Same scale as the fyk and ftk tables above, so ratios such as fyd / E come out
            ' dimensionless.
            Return 2100000.0
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il Modulo di Poisson Nu per l'acciaio da costruzione.
    ''' </summary>
    Public ReadOnly Property AccNu() As Double
        Get
            Return 0.3
        End Get
    End Property

    ''' <summary>
    ''' Restituisce il Modulo Tagliante G per l'acciaio da costruzione.
    ''' </summary>
    Public Function AccG(ByVal modE As Double, ByVal coeNu As Double) As Double
        ' Isotropic relation G = E / (2(1 + nu)). With AccE and AccNu this is 2100000 / 2.6 ≈
        ' 807692.3, and nu = -1 divides by zero.
        Return modE / (2 * (1 + coeNu))
    End Function

#End Region
#End Region
#End Region
#Region "§11.3.4 STRUTTURE IN CALCESTRUZZO - Materiali"
#Region "Classe di Armatura"

    ''' <summary>
    ''' An unknown class returns an empty string, so callers cannot tell it apart from a name that
    ''' was never set.
    ''' </summary>
    Public Function PreNome(ByVal pcla As ClassePre) As String
        Select Case pcla
            Case ClassePre.Fili : Return "Fili"
            Case ClassePre.Barre : Return "Barre"
            Case ClassePre.Trecce : Return "Trecce"
            Case ClassePre.Trefoli : Return "Trefoli"
            Case ClassePre.Personalizzato : Return "Personalizzato"
            Case Else : Return String.Empty
        End Select
    End Function

    ''' <summary>
    ''' Peso per Volume dell'acciaio delle Armature.
    ''' </summary>
    Public ReadOnly Property PrePesoVol() As Double
        Get
            Return 0.00785
        End Get
    End Property

#Region "(Tabella 11.3.Va) Tensione caratteristica di rottura e di snervamento e allungamento dell'acciaio delle armature"

    ''' <summary>
    ''' Tensione Minima caratteristica allo snervamento fyk min per l'armatura.
    ''' </summary>
    ''' <param name="pcla">Classe dell'armatura.</param>
    Public Function PreFykMin(ByVal pcla As ClassePre) As Double
        ' Personalizzato has no table value and returns 0, so a custom tendon's strength must come
        ' from the caller.
        Select Case pcla
            Case ClassePre.Fili : Return 14200
            Case ClassePre.Barre : Return 8000
            Case ClassePre.Trecce : Return 17000
            Case ClassePre.Trefoli : Return 16700
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Tensione Minima caratteristica a rottura ftk min per l'armatura.
    ''' </summary>
    ''' <param name="pcla">Classe dell'armatura.</param>
    Public Function PreFtkMin(ByVal pcla As ClassePre) As Double
        ' Personalizzato returns 0 here too. Each class's ftk min is above its fyk min (for
        ' example, Fili 15700 against 14200).
        Select Case pcla
            Case ClassePre.Fili : Return 15700
            Case ClassePre.Barre : Return 10000
            Case ClassePre.Trecce : Return 19000
            Case ClassePre.Trefoli : Return 18600
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Allungamento % minimo epsilon uk per l'armatura.
    ''' </summary>
    ''' <param name="pcla">Classe dell'armatura.</param>
    Public Function PreEpsukMin(ByVal pcla As ClassePre) As Double
        ' The value is a percentage, 3.5 meaning 3.5 %, not a strain of 3.5. Personalizzato and
        ' unknown classes return 0.
        Select Case pcla
            Case ClassePre.Fili, ClassePre.Barre, ClassePre.Trecce, ClassePre.Trefoli : Return 3.5
            Case Else : Return 0
        End Select
    End Function

#End Region
#Region "(11.3.3.5.1) Resistenza"

    ''' <summary>
    ''' Tensione di progetto fyd.
    ''' </summary>
    ''' <param name="fyk">Tensione caratteristica f yk.</param>
    ''' <param name="gammas">Coefficiente gamma s.</param>
    Public Function PreFyd(ByVal fyk As Double, ByVal gammas As Double) As Double
        ' Example: Fili 14200 / PreGammas (1.15) ≈ 12347.8. The result keeps the scale of fyk.
        Return fyk / gammas
    End Function

    ''' <summary>
    ''' Tensione di progetto ftd.
    ''' </summary>
    ''' <param name="ftk">Tensione caratteristica f tk.</param>
    ''' <param name="gammas">Coefficiente gamma s.</param>
    Public Function PreFtd(ByVal ftk As Double, ByVal gammas As Double) As Double
        Return ftk / gammas
    End Function

    ''' <summary>
    ''' Allungamento ultimo di progetto epsilon ud.
    ''' </summary>
    ''' <param name="epsuk">Allungamento ultimo caratteristico epsilon uk.</param>
    Public Function PreEpsud(ByVal epsuk As Double) As Double
        ' Example: 3.5 % gives 3.15 %. The result stays in percent, like the input from
        ' PreEpsukMin.
        Return 0.9 * epsuk
    End Function

    ''' <summary>
    ''' Tensione di snervamento di progetto epsilon yd.
    ''' </summary>
    ''' <param name="fyd">Tensione minima di progetto allo snervamento f yd.</param>
    ''' <param name="modEl">Valore del modulo elastico lineare.</param>
    Public Function PreEpsyd(ByVal fyd As Double, ByVal modEl As Double) As Double
        ' The factor 100 puts the yield strain in percent, so it can be compared directly with
        ' PreEpsud. Example: fyd 12347.8 with modEl 2000000 gives about 0.617 %. A modEl of 0
        ' gives Infinity.
        Return 100 * fyd / modEl
    End Function

    ''' <summary>
    ''' Coefficiente parziale di sicurezza gamma s per l'armatura.
    ''' </summary>
    Public ReadOnly Property PreGammas() As Double
        Get
            Return 1.15
        End Get
    End Property

#End Region
#End Region
#End Region
#Region "§2.4 CRITERI GENERALI DI SICUREZZA E METODI DI VERIFICA"
#Region "2.4.2 Classi d’uso"

    ''' <summary>
    ''' Distribuisce la proprietà del coefficiente d’uso Cu dalle varie Classi d’Uso.
    ''' </summary>
    ''' <param name="cdu">Classe d'Uso della costruzione.</param>
    Public Function CoefCuCap2p4pII(ByVal cdu As ClasseDUso) As Double
        ' An unknown class returns 0. Passed to TempoRiferimentoCap2p4p3, that still yields the 35
        ' floor rather than an error.
        Select Case cdu
            Case ClasseDUso.I : Return 0.7
            Case ClasseDUso.II : Return 1
            Case ClasseDUso.III : Return 1.5
            Case ClasseDUso.IV : Return 2
            Case Else : Return 0
        End Select
    End Function

#End Region
#Region "2.4.3 Periodo di riferimento VR per l'azione sismica"

    ''' <summary>
    ''' Determina il periodo di riferimento 'VR' di progetto per l'azione sismica.<br/>
    ''' Specificando nei parametri i coefficienti 'VN' e 'CU' che devono essere forniti dall'utente.
    ''' </summary>
    ''' <param name="vn">Coefficiente 'VN'.</param>
    ''' <param name="cu">Coefficiente 'CU'.</param>
    Public Function TempoRiferimentoCap2p4p3(ByVal vn As Double, ByVal cu As Double) As Double
        ' VR never goes below 35, whatever vn and cu are, including a cu of 0. Example: vn 50 and
        ' cu 0.7 give 35, but vn 50 and cu 1.5 give 75.
        Return Math.Max(vn * cu, 35)
    End Function

#End Region
#End Region
#Region "§3.2 AZIONE SISMICA"
#Region "3.2.1 Definizione dell’azione sismica"

#Region "(Tabella 3.2.I) Probabilità di superamento nel periodo di riferimento PVR"

    ''' <summary>
    ''' Probabilità di superamento PVR (%) nel periodo di riferimento per gli stati limite ultimi.
    ''' </summary>
    ''' <param name="sl">Stato limite ultimo sismico.</param>
    Public Function ProbSupCap3p2pI(ByVal sl As TipoSLUSismico) As Double
        ' The returned value is a percentage (10 means 10 %). An unknown state returns 0.
        Select Case sl
            Case TipoSLUSismico.SLV : Return 10
            Case TipoSLUSismico.SLC : Return 5
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' Probabilità di superamento PVR (%) nel periodo di riferimento per gli stati limite di esercizio.
    ''' </summary>
    ''' <param name="sl">Stato limite di esercizio sismico.</param>
    Public Function ProbSupCap3p2pI(ByVal sl As TipoSLESismico) As Double
        ' Overload on the serviceability enum. Values are percentages, and an unknown state
        ' returns 0.
        Select Case sl
            Case TipoSLESismico.SLO : Return 81
            Case TipoSLESismico.SLD : Return 63
            Case Else : Return 0
        End Select
    End Function

#End Region
#End Region
#Region "3.2.3 Categorie di sottosuolo e condizioni topografiche"
#Region "3.2.3.2 Categorie di sottosuolo e condizioni topografiche"

    ''' <summary>
    ''' (Tabella 3.2.V) Coefficiente funzione della categoria del sottosuolo “Ss”.
    ''' </summary>
    ''' <param name="cs">Categoria sottosuolo.</param>
    ''' <param name="fo">Fattore F0.</param>
    ''' <param name="ag">Accellerazione massima.</param>
    Public Function CoefSsCap3p2pV(ByVal cs As CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double) As Double
        ' ag is in g, as the formulas take ag/g (and the Kh functions of 7.11 pass it).
        Dim agc As Double = ag
        Select Case cs
            Case CategoriaSottosuolo.A : Return 1
            Case CategoriaSottosuolo.B
                ' The result is clamped to 1.0–1.2. At ag = 0 the formula gives 1.4, which is
                ' capped to 1.2.
                Dim tmps As Double = 1.4 - 0.4 * fo * agc
                If tmps < 1 Then tmps = 1
                If tmps > 1.2 Then tmps = 1.2
                Return tmps
            Case CategoriaSottosuolo.C
                ' The result is clamped to 1.0–1.5. At ag = 0 the formula gives 1.7, which is
                ' capped to 1.5.
                Dim tmps As Double = 1.7 - 0.6 * fo * agc
                If tmps < 1 Then tmps = 1
                If tmps > 1.5 Then tmps = 1.5
                Return tmps
            Case CategoriaSottosuolo.D
                ' Category D is the only one whose lower bound is below 1 (0.9). At ag = 0 the
                ' formula gives 2.4, which is capped to 1.8.
                Dim tmps As Double = 2.4 - 1.5 * fo * agc
                If tmps < 0.9 Then tmps = 0.9
                If tmps > 1.8 Then tmps = 1.8
                Return tmps
            Case CategoriaSottosuolo.E
                ' The result is clamped to 1.0–1.6. At ag = 0 the formula gives 2.0, which is
                ' capped to 1.6.
                Dim tmps As Double = 2 - 1.1 * fo * agc
                If tmps < 1 Then tmps = 1
                If tmps > 1.6 Then tmps = 1.6
                Return tmps
            ' An unknown category returns 0, which makes AccelerazioneAmaxCap7p11 return 0 as
            ' well.
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' (Tabella 3.2.V) Coefficiente funzione della categoria del sottosuolo “Cc”.
    ''' </summary>
    ''' <param name="cs">Categoria sottosuolo.</param>
    ''' <param name="tcast">Il periodo Tc, corrispondente all'inizio del tratto a velocita costante, dello spettro di risposta elastico in accelerazione della componente orizzontale (*).</param>
    Public Function CoefCcCap3p2pV(ByVal cs As CategoriaSottosuolo, ByVal tcast As Double) As Double
        Select Case cs
            Case CategoriaSottosuolo.A : Return 1
            ' The negative exponent means Cc grows as tcast shrinks. Example: tcast 0.5 gives 1.1
            ' × 0.5^-0.2 ≈ 1.264, and tcast 0 gives Infinity.
            Case CategoriaSottosuolo.B : Return 1.1 * tcast ^ -0.2
            ' Example: tcast 0.5 gives 1.05 × 0.5^-0.33 ≈ 1.315.
            Case CategoriaSottosuolo.C : Return 1.05 * tcast ^ -0.33
            ' Example: tcast 0.5 gives 1.25 × 0.5^-0.5 ≈ 1.768.
            Case CategoriaSottosuolo.D : Return 1.25 * tcast ^ -0.5
            ' Example: tcast 0.5 gives 1.15 × 0.5^-0.4 ≈ 1.517.
            Case CategoriaSottosuolo.E : Return 1.15 * tcast ^ -0.4
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' (Tabella 3.2.VI) Valori massimi del coefficiente di amplificazione topografica "St".
    ''' </summary>
    ''' <param name="ct">Categoria Topografica.</param>
    Public Function CoefStCap3p2pVI(ByVal ct As CategoriaTopografica) As Double
        'NOTA 1. Nelle verifiche agli stati limite ultimi i valori del coefficiente di amplificazione topografica St possono essere ridotti a 1 per tutti gli stati limite.
        'NOTA 2. Al variare della quota si può adottare una variazione lineare del coefficiente St, nei limiti indicati in Tab. 3.2.VI.
        Select Case ct
            ' Only the table maxima are returned. Neither the reduction to 1 nor the linear
            ' variation with height in the notes is applied here, so a caller needing either must
            ' apply it.
            Case CategoriaTopografica.T1 : Return 1
            Case CategoriaTopografica.T2 : Return 1.2
            Case CategoriaTopografica.T3 : Return 1.2
            Case CategoriaTopografica.T4 : Return 1.4
            ' An unknown category returns 0, which makes AccelerazioneAmaxCap7p11 return 0 as
            ' well.
            Case Else : Return 0
        End Select
    End Function

    ''' <summary>
    ''' 7.11 ALLEGATO A: Spettri di Risposta elastici in accelerazione per Sottosuoli e Morfologie "normali"
    ''' <para>AccelerazioneAmaxCap7p11 = Accelerazione orizzontale massima... (Amax)</para>
    ''' </summary>
    ''' <param name="ct">Categoria Topografica.</param>
    ''' <param name="cs">Categoria sottosuolo.</param>
    ''' <param name="fo">Fattore F0.</param>
    ''' <param name="ag">Accellerazione massima.</param>
    Public Function AccelerazioneAmaxCap7p11(ByVal ct As CategoriaTopografica, ByVal cs As CategoriaSottosuolo, ByVal fo As Double, ByVal ag As Double) As Double
        ' ag, in g, goes to CoefSsCap3p2pV as it is.
        Dim ss As Double = CoefSsCap3p2pV(cs, fo, ag)
        Dim st As Double = CoefStCap3p2pVI(ct)
        ' The product uses ag as passed, so Amax is in the same unit as ag. Example: ag 0.2 with
        ' Ss 1.2 and St 1.2 gives 0.288.
        Return ag * ss * st
    End Function

    '''<summary>
    ''' 7.11.7 ALLEGATO A: Spettri di Risposta elastici in accelerazione per Sottosuoli e Morfologie Speciali
    ''' <para>Determina il coefficiente beta s in funzione della categoria di sottosuolo e dell'accelerazione ag.</para>
    ''' </summary>
    Public Function CoefBetaEsseCap7p11pI(ByVal ag As Double, ByVal cs As CategoriaSottosuolo) As Double
        ' The thresholds below are compared against this converted value, not against ag as
        ' passed.
        Dim tmpag As Double = UMis.ConvertiAccelerazione(ag, UMis.UnitaAccelerazione.Gn, UMis.UnitaAccelerazione.MetroAlSecondo2)

        Select Case cs
            Case CategoriaSottosuolo.A
                'CATEGORIA di SOTTOSUOLO A.
                If tmpag <= 0.1 Then Return 0.2
                If tmpag <= 0.2 Then Return 0.27
                If tmpag <= 0.4 Then Return 0.3
            Case CategoriaSottosuolo.B, CategoriaSottosuolo.C, CategoriaSottosuolo.D, CategoriaSottosuolo.E
                'CATEGORIE di SOTTOSUOLO B, C, D ed E.
                If tmpag <= 0.1 Then Return 0.2
                If tmpag <= 0.2 Then Return 0.24
                If tmpag <= 0.4 Then Return 0.28
        End Select
        ' Values above 0.4 and categories outside A–E fall through to 1.
        Return 1
    End Function

#End Region
#End Region
#End Region
End Module
