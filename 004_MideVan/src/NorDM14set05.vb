Option Strict Off

''' <summary>
''' Declared without an access modifier, so it is Friend and invisible outside the assembly.
''' </summary>
Module NorDM14set05
#Region "Costanti cls"
    '   Classe resistenza cls
    Public Enum ClasseResistenzaCLS
        ''' <summary>
        ''' First member with value 0, so an uninitialised ClasseResistenzaCLS is NonDefinita.
        ''' </summary>
        NonDefinita     '   classe non definita
        MoltoBassa      '   0    < Rck <  15
        Bassa           '   15  <= Rck <=  30
        Media           '   30  <  Rck <=  55
        Alta            '   55  <  Rck <=  85
    End Enum

    ''' <summary>
    ''' These thresholds are ten times the bounds in the enum comments, e.g. 150 here matches 15
    ''' there.
    ''' </summary>
    Public Function ClsClasseRes(ByVal Rck As Double) As MideVan.NorDM14set05.ClasseResistenzaCLS
        ' Zero, negative values and anything below 50 are NonDefinita.
        If Rck < 50 Then
            ClsClasseRes = ClasseResistenzaCLS.NonDefinita
        ElseIf Rck < 150 Then
            ClsClasseRes = ClasseResistenzaCLS.MoltoBassa
        ElseIf Rck <= 300 Then
            ClsClasseRes = ClasseResistenzaCLS.Bassa
        ElseIf Rck <= 550 Then
            ClsClasseRes = ClasseResistenzaCLS.Media
        ElseIf Rck <= 850 Then
            ClsClasseRes = ClasseResistenzaCLS.Alta
        Else
            ' Values above 850 are also NonDefinita, so callers cannot tell too low from too high.
            ClsClasseRes = ClasseResistenzaCLS.NonDefinita
        End If
    End Function
#End Region
#Region "Proprietà cls"
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' restituisce modulo elastico
    ''' </summary>
    ''' <param name="Rcm">resistenza media</param>
    ''' <returns>modo elastico</returns>
    ''' <remarks></remarks>
    Public Function ClsE(ByVal Rcm As Double) As Double
        ' Guard needed because Math.Pow of a negative base with exponent 1/3 returns NaN.
        If Rcm <= 0 Then Return 0
        ' Example: Rcm = 270 gives 27^(1/3) = 3, so 11000 * 3 * 10 = 330000.
        Return 11000 * Math.Pow(Rcm / 10, 1 / 3) * 10
    End Function
    ''' <summary>
    ''' restituisce coefficiente di dilatazione termica
    ''' </summary>
    ''' <value></value>
    ''' <returns>coefficiente di dilatazione termica</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ClsAlphaTerm() As Double
        Get
            ' Differs from the steel value AccAlphaTerm (0.000012).
            Return 0.00001
        End Get
    End Property
#End Region
#Region "Resistenze cls"
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' restituisce tensione caratteristica di compressione cilindrica a 28 gg
    ''' </summary>
    ''' <param name="Rck">tensione cubica caratteristica</param>
    ''' <returns>tensione caratteristica di compressione cilindrica a 28 gg
    ''' </returns>
    ''' <remarks></remarks>
    Public Function ClsFck(ByVal Rck As Double) As Double
        ' Example: Rck = 250 gives 207.5. There is no guard, so a negative Rck gives a negative
        ' result.
        Return 0.83 * Rck
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' restituisce Tensione media resist a trazione semplice allo stato limite SLU
    ''' </summary>
    ''' <param name="Rck">tensione cubica caratteristica</param>
    ''' <returns>Tensione media resist a trazione semplice allo stato limite SLU</returns>
    ''' <remarks></remarks>
    Public Function ClsFctm(ByVal Rck As Double) As Double
        ' Guard avoids NaN from Math.Sqrt. Because of it, ClsFct05, ClsFct95, ClsFcfm and ClsFctd
        ' also return 0 for non-positive Rck.
        If Rck <= 0 Then Return 0
        ' Example: Rck = 250 gives sqrt(25) = 5, so 0.48 * 5 * 10 = 24.
        Return 0.48 * Math.Sqrt(Rck / 10) * 10
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' restituisce Tensione caratteristica 05% resist a trazione semplice allo stato limite SLU
    ''' </summary>
    ''' <param name="Rck">tensione cubica caratteristica</param>
    ''' <returns>Tensione caratteristica 05% resist a trazione semplice allo stato limite SLU</returns>
    ''' <remarks></remarks>
    Public Function ClsFct05(ByVal Rck As Double) As Double
        Dim TensioneMedia As Double = ClsFctm(Rck)
        ' Example: Fctm = 24 gives 16.8.
        Return 0.7 * TensioneMedia ' NTC 11.2.10.2
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' restituisce Tensione caratteristica 95% resist a trazione semplice allo stato limite SLU
    ''' </summary>
    ''' <param name="Rck">tensione cubica caratteristica</param>
    ''' <returns>Tensione caratteristica 95% resist a trazione semplice allo stato limite SLU</returns>
    ''' <remarks></remarks>
    Public Function ClsFct95(ByVal Rck As Double) As Double
        Dim TensioneMedia As Double = ClsFctm(Rck)
        ' Example: Fctm = 24 gives 31.2.
        Return 1.3 * TensioneMedia ' NTC 11.2.10.2
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' restituisce Tensione media resist a trazione per flessione
    ''' </summary>
    ''' <param name="Rck">tensione cubica caratteristica</param>
    ''' <returns>Tensione media resist a trazione per flessione</returns>
    ''' <remarks></remarks>
    Public Function ClsFcfm(ByVal Rck As Double) As Double
        Dim TensioneMedia As Double = ClsFctm(Rck)
        ' Example: Fctm = 24 gives 28.8.
        Return 1.2 * TensioneMedia ' NTC 11.2.3
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' restituisce Tensione di calcolo a compressione
    ''' </summary>
    ''' <param name="Rck">tensione cubica caratteristica</param>
    ''' <returns>Tensione di calcolo a compressione</returns>
    ''' <remarks></remarks>
    Public Function ClsFcd(ByVal Rck As Double) As Double
        ' Example: Rck = 250 gives about 131.6.
        Return Rck / 1.9
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' restituisce tensione di calcolo a trazione
    ''' </summary>
    ''' <param name="Rck">tensione cubica caratteristica</param>
    ''' <returns>tensione di calcolo a trazione</returns>
    ''' <remarks></remarks>
    Public Function ClsFctd(ByVal Rck As Double) As Double
        Dim FctMed05 As Double = ClsFct05(Rck)
        ' Example: Rck = 250 gives Fct05 = 16.8, so the result is 16.8 / 1.6 = 10.5.
        Return FctMed05 / 1.6
    End Function
#End Region
#Region "Deformazioni cls"
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' restituisce Deformazione corrispondente alla resistenza di picco
    ''' </summary>
    ''' <param name="c">classe di resistenza</param>
    ''' <returns>Deformazione corrispondente alla resistenza di picco</returns>
    ''' <remarks></remarks>
    Public Function ClsEpsc2(ByVal c As ClasseResistenzaCLS) As Double
        ' Only Alta differs. Every other class shares one value.
        Select Case c
            Case ClasseResistenzaCLS.Alta : Return 2.4
            Case ClasseResistenzaCLS.MoltoBassa, ClasseResistenzaCLS.Bassa, ClasseResistenzaCLS.Media : Return 2
        End Select
        ' NonDefinita and any unlisted value give 0, which callers must treat as "no value".
        Return 0
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' deformazione ultima epsilon cu = (eps 2 + 0.2*(high nri -55)/100 < 3.5%
    ''' </summary>
    ''' <param name="c">classe di resistenza</param>
    ''' <returns>deformazione ultima epsilon cu</returns>
    ''' <remarks></remarks>
    Public Function ClsEpscu2(ByVal c As ClasseResistenzaCLS) As Double
        Select Case c
            ' Alta has the lower ultimate value, 2.7 against 3.5.
            Case ClasseResistenzaCLS.Alta : Return 2.7
            Case ClasseResistenzaCLS.MoltoBassa, ClasseResistenzaCLS.Bassa, ClasseResistenzaCLS.Media : Return 3.5
        End Select
        ' NonDefinita returns 0, as in ClsEpsc2.
        Return 0
    End Function
#End Region
#Region "Proprietà barre acciaio"
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Qualifica B450C: Tensione caratteristica a snervamento
    ''' </summary>
    ''' <value></value>
    ''' <returns>Tensione caratteristica a snervamento</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BarFyNom() As Double
        Get
            ' With BarFtNom the ratio is 5400 / 4500 = 1.2, inside the 1.13–1.35 band of
            ' BarB450CAdatto.
            Return 4500
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Qualifica B450C: Tensione caratteristica a rottura
    ''' </summary>
    ''' <value></value>
    ''' <returns>Tensione caratteristica a rottura</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BarFtNom() As Double
        Get
            Return 5400
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' Verifica qualifica adatta per la qualifica
    ''' </summary>
    ''' <param name="fynom">tensione nominale a snervamento</param>
    ''' <param name="ftnom">tensione nominale a rottura</param>
    ''' <param name="fyk">tensione caratteristica a snervamento</param>
    ''' <param name="ftk">tensione caratteristica a rottura</param>
    ''' <returns>(true se la qualifica è adatta)</returns>
    ''' <remarks></remarks>
    Public Function BarB450CAdatto(ByVal fynom As Double, _
                                ByVal ftnom As Double, _
                                ByVal fyk As Double, _
                                ByVal ftk As Double) As Boolean
        '
        '   Chk 1
        '
        If fyk < fynom Then Return False
        '
        '   Chk 2
        '
        If ftk < ftnom Then Return False
        '
        '   Chk 3
        '
        If (ftk / fyk < 1.13) Then Return False
        ' Chk 1 runs first, so fyk is at least fynom here and the ratios are finite for positive
        ' fynom. Both band ends are inclusive. Example: fynom 4500, ftnom 5400, fyk 4600, ftk 5400
        ' gives 1.174, and 4600 / 4500 = 1.022 passes Chk 4.
        If (ftk / fyk > 1.35) Then Return False
        '
        '   Chk4
        '
        If (fyk / fynom > 1.25) Then Return False
        '
        '   verifica OK
        '
        Return True
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' tensione di calcolo a snervamento per calcoli di verifica delle capacità 
    ''' resistenti ultime
    ''' </summary>
    ''' <param name="fyk">tensione caratteristica a snervamento</param>
    ''' <returns>tensione di calcolo a snervamento</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BarFyd(ByVal fyk As Double) As Double
        Get
            ' Example: fyk = 4500 gives about 3913.
            Return fyk / 1.15
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' tensione di aderenza acciaio-calcestruzzo
    ''' </summary>
    ''' <param name="fbk">tensioni di aderenza acciaio-calcestruzzo caratteristica</param>
    ''' <returns>tensione di aderenza acciaio-calcestruzzo</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BarFbd(ByVal fbk As Double) As Double
        Get
            ' Uses the same divisor 1.6 as ClsFctd.
            Return fbk / 1.6
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' deformazione rottura
    ''' </summary>
    ''' <value></value>
    ''' <returns>deformazione rottura</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BarEpsu() As Double
        Get
            ' Same value as PreEpsu. The two are separate properties.
            Return 10
        End Get
    End Property
#End Region
#Region "Caratteristiche acciai da precompresso"
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' verifica qualifica adatta per il precompresso barre
    ''' </summary>
    ''' <param name="fptk">tensione caratteristica a rottura</param>
    ''' <param name="fpyk">tensione caratteristica a snervamento</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PreBarreAdatto(ByVal fptk As Double, _
                                   ByVal fpyk As Double) As Boolean
        '
        '   Chk 1
        '
        If fptk < 10000 Then Return False
        '
        '   Chk 2
        '
        If fpyk < 8000 Then Return False
        '
        '   verifica OK
        '
        Return True
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' verifica qualifica adatta per il precompresso fili
    ''' </summary>
    ''' <param name="fptk">tensione caratteristica a rottura</param>
    ''' <param name="fp01k">tensione caratteristica al limite coenzionale del 0.1%</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PreFiliAdatto(ByVal fptk As Double, _
                                  ByVal fp01k As Double) As Boolean
        '
        '   Chk 1
        '
        If fptk < 16000 Then Return False
        '
        '   Chk 2
        '
        If fp01k < 14000 Then Return False
        '
        '   verifica OK
        '
        Return True
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' verifica qualifica adatta per il precompresso trefoli treccie
    ''' </summary>
    ''' <param name="fptk">tensione caratteristica a rottura</param>
    ''' <param name="fp1k">tensione caratteristica al limite coenzionale del 1%</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PreTrefoliTrecceAdatto(ByVal fptk As Double, _
                                  ByVal fp1k As Double) As Boolean
        '
        '   Chk 1
        '
        If fptk < 18600 Then Return False
        '
        '   Chk 2
        '
        If fp1k < 16700 Then Return False
        '
        '   verifica OK
        '
        Return True
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' verifica qualifica adatta per il precompresso trefoli a trecce 
    ''' a fili sagomati
    ''' </summary>
    ''' <param name="fptk">tensione caratteristica a rottura</param>
    ''' <param name="fp1k">tensione caratteristica al limite coenzionale del 1%</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PreTrefoliTrecceSagomatiAdatto(ByVal fptk As Double, _
                                  ByVal fp1k As Double) As Boolean
        '
        '   Chk 1
        '
        If fptk < 18200 Then Return False
        '
        '   Chk 2
        '
        If fp1k < 16200 Then Return False
        '
        '   verifica OK
        '
        Return True
    End Function
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' tensione di calcolo a snervamento per calcoli di verifica delle capacità 
    ''' resistenti ultime per le barre
    ''' </summary>
    ''' <param name="fpyk">tensione caratteristica a snervamento</param>
    ''' <returns>tensione di calcolo a snervamento</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PreBarreFyd(ByVal fpyk As Double) As Double
        Get
            ' Bars, wires and strands all use the same divisor 1.15, the same as BarFyd.
            Return fpyk / 1.15
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' tensione di calcolo a snervamento per calcoli di verifica delle capacità 
    ''' resistenti ultime per i fili
    ''' </summary>
    ''' <param name="fp01k">tensione caratteristica a snervamento</param>
    ''' <returns>tensione di calcolo a snervamento</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PreFiliFyd(ByVal fp01k As Double) As Double
        Get
            Return fp01k / 1.15
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' tensione di calcolo a snervamento per calcoli di verifica delle capacità 
    ''' resistenti ultime per i trefoli e treccie
    ''' </summary>
    ''' <param name="fp1k">tensione caratteristica a snervamento</param>
    ''' <returns>tensione di calcolo a snervamento</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PreTrefoliTrecceFyd(ByVal fp1k As Double) As Double
        Get
            Return fp1k / 1.15
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' deformazione rottura
    ''' </summary>
    ''' <value></value>
    ''' <returns>deformazione rottura</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property PreEpsu() As Double
        Get
            Return 10
        End Get
    End Property
#End Region
#Region "Proprietà acciai inox"
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' modulo elastico
    ''' </summary>
    ''' <value></value>
    ''' <returns>modulo elastico</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AccE() As Double
        Get
            ' AccG is derived from this value and AccNu, so changing either one changes AccG.
            Return 2100000
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' coefficiente di Poisson
    ''' </summary>
    ''' <value></value>
    ''' <returns>coefficiente di Poisson</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AccNu() As Double
        Get
            Return 0.3
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' modulo tangenziale
    ''' </summary>
    ''' <value></value>
    ''' <returns>modulo tangenziale</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AccG() As Double ' = AccE/(2*(1+AccNu)) ' da non usare direttamente
        Get
            ' Example: 2100000 / (2 * 1.3) is about 807692.3.
            Return AccE / (2 * (1 + AccNu))
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' peso specifico
    ''' </summary>
    ''' <value></value>
    ''' <returns>peso specifico</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AccRo() As Double
        Get
            Return 0.00785
        End Get
    End Property
    '---------------------------------------------------------------------------------------
    ''' <summary>
    ''' coefficiente di dilatazione termica
    ''' </summary>
    ''' <value></value>
    ''' <returns>coefficiente di dilatazione termica</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AccAlphaTerm() As Double
        Get
            Return 0.000012
        End Get
    End Property
#End Region
End Module
